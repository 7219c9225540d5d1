' Gives the rest of the program typed access to tree bar and tree item records by running SQL
' Server stored procedures through ADO.NET, opening a fresh SqlConnection from the inherited
' mConnection string on each call. Reads come back in three shapes: an open SqlDataReader that
' closes its connection when the reader is closed, a buffered DataSet, or TreeBar and TreeItem
' objects built from rows. Writes go through the Save methods, which call Add when the object's ID
' is 0 or less and Update otherwise, and write a newly assigned ID back into the same object.
' Methods with a Try block send caught exceptions to RaiseError or ExceptionManager.Publish
' depending on the inherited ThrowErrors flag, then return a fallback such as False, 0, Nothing or
' a blank DataSet; methods without one let errors reach the caller. A license is checked when an
' instance is built and released when it is disposed.
Imports System.Data.SqlClient
Imports BrivaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data

    ''' <summary>
    ''' The class is designed to handle all interaction with the TreeBar and TreeItem tables
    ''' </summary>
    <System.ComponentModel.LicenseProvider(GetType(Xheo.Licensing.ExtendedLicenseProvider))> Public Class TreeBarDB
        Inherits beldaVan.Data.Base

        ''' <summary>
        ''' Holds the license that LicenseManager.Validate grants in the constructor; Dispose
        ''' releases it and sets the field back to Nothing, so a second Dispose call finds nothing
        ''' to release.
        ''' </summary>
        Private _license As System.ComponentModel.License = Nothing

#Region "Cleanup Code"
        ''' <summary>
        ''' Releases the license only when disposing is True; with False the license field is left
        ''' untouched. The Nothing check together with the reset below makes repeated calls
        ''' harmless.
        ''' </summary>
        Protected Overloads Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (_license Is Nothing) Then
                    _license.Dispose()
                    _license = Nothing
                End If
            End If
        End Sub
#End Region

        ''' <summary>
        ''' Passes the connection string to the base class, which exposes it as mConnection for
        ''' every query method here, and then validates the license for this type.
        ''' LicenseManager.Validate throws a LicenseException when no valid license is granted, so
        ''' construction fails and the caller never receives an instance.
        ''' </summary>
        Public Sub New(ByVal theConnection As String)
            MyBase.New(theConnection)

            ' The returned License object must be kept so it can be disposed later; it is stored
            ' in _license for that reason.
            _license = System.ComponentModel.LicenseManager.Validate(GetType(TreeBarDB), Me)

        End Sub

        Public Function CopyTreeBar(ByVal IDTreeBar As Integer) As Integer

            'Initialize the Connection 
            Dim objConn As New SqlClient.SqlConnection(mConnection)

            ' Initialize the ADO Command and set its Type to StoredProcedure. 
            Dim objCmd As New SqlClient.SqlCommand("lgk_CopyTreeBar", objConn)
            ' With CommandType set to StoredProcedure, the command text is treated as a procedure
            ' name and the parameters below are sent by name to it.
            objCmd.CommandType = CommandType.StoredProcedure

            Dim objParam As SqlClient.SqlParameter

            'Create IDTreeBar Parameter
            objParam = New SqlClient.SqlParameter("@IDTreeBar", SqlDbType.BigInt, 4)
            ' The Integer argument is stored in a BigInt parameter; any Integer value fits in that
            ' wider type.
            objParam.Value = IDTreeBar
            objCmd.Parameters.Add(objParam)

            'This procedure contains a output parameter that must be defined
            'Create New_IDTreeBar Output Parameter
            objParam = New SqlClient.SqlParameter("@New_IDTreeBar", SqlDbType.BigInt, 4)
            ' Marking the parameter as Output makes the server return the new ID in objParam.Value
            ' after execution; objParam still points at this output parameter when the method
            ' returns its value.
            objParam.Direction = ParameterDirection.Output
            objCmd.Parameters.Add(objParam)

            ' Open the connection, execute the command, close the connection.
            objConn.Open()
            ' Output values are filled in only once ExecuteNonQuery completes, so the read of
            ' objParam.Value must come after this call.
            objCmd.ExecuteNonQuery()
            objConn.Close()

            'Return the output parameter
            Return objParam.Value

        End Function

        ''' <summary>
        ''' Returns an open reader over lgk_GetTreeBarByTreeItemSR for one tree item, with PortalID
        ''' set to -1 and IsMaster to True when the caller omits them. GetTreeBarByTreeItemDS runs
        ''' the same procedure with the same three parameters but buffers the rows into a DataSet
        ''' instead of holding a connection open.
        ''' </summary>
        Public Function GetTreeBarByTreeItemSR(ByVal TreeItemID As Integer, Optional ByVal PortalID As Integer = -1, Optional ByVal IsMaster As Boolean = True) As SqlDataReader
            'Summary: Populates a Reader using the Stored Procedure

            'Initialize the Connection 
            Dim objConn As New SqlClient.SqlConnection(mConnection)

            ' Initialize the ADO Command and set its Type to StoredProcedure. 
            Dim objCmd As New SqlClient.SqlCommand("lgk_GetTreeBarByTreeItemSR", objConn)
            objCmd.CommandType = CommandType.StoredProcedure

            Dim objParam As SqlClient.SqlParameter

            'Create TreeItemID Parameter
            objParam = New SqlClient.SqlParameter("@TreeItemID", SqlDbType.BigInt, 4)
            objParam.Value = TreeItemID
            objCmd.Parameters.Add(objParam)

            'Create PortalID Parameter
            objParam = New SqlClient.SqlParameter("@PortalID", SqlDbType.BigInt, 4)
            ' An omitted PortalID reaches the procedure as -1 in this BigInt parameter; the
            ' procedure decides what that value selects.
            objParam.Value = PortalID
            objCmd.Parameters.Add(objParam)

            'Create IsMaster Parameter
            objParam = New SqlClient.SqlParameter("@IsMaster", SqlDbType.Bit, 1)
            ' CInt(True) is -1 in Visual Basic, so Math.Abs turns True into 1 and False into 0,
            ' the values a Bit parameter expects; for example IsMaster = True gives CInt -1 and
            ' then Abs 1.
            objParam.Value = Math.Abs(CInt(IsMaster))
            objCmd.Parameters.Add(objParam)


            ' Open the connection
            objConn.Open()

            ' Return the reader object
            ' CommandBehavior.CloseConnection ties the connection to the returned reader. The
            ' connection stays open after this method returns, and it closes only when the caller
            ' closes the reader. The caller owns the reader and must close it, even when it reads
            ' no rows.

            Return objCmd.ExecuteReader(CommandBehavior.CloseConnection)

        End Function

        Public Function GetTreeBarByTreeItem(ByVal TreeItemID As Integer) As Integer

            'Initialize the Connection 
            Dim objConn As New SqlClient.SqlConnection(mConnection)

            ' Initialize the ADO Command and set its Type to StoredProcedure. 
            Dim objCmd As New SqlClient.SqlCommand("lgk_GetTreeBarByTreeItem", objConn)
            ' The With block adds the input parameter and then finds it again by name to set its
            ' value; the output parameter's Direction is set on the object that Parameters.Add
            ' returns.
            With objCmd
                .CommandType = CommandType.StoredProcedure

                ' Add the Input Parameter for the SQL Stored Procedure
                .Parameters.Add(New SqlClient.SqlParameter("@TreeItemID", SqlDbType.BigInt))
                ' The lookup by name must match the name just added; the SqlParameterCollection
                ' indexer throws when no parameter has that name.
                .Parameters("@TreeItemID").Value = TreeItemID

                ' The SQL Stored Procedure returns a Single result as the OUTPUT parameter TreeBarID. 
                .Parameters.Add(New SqlClient.SqlParameter("@TreeBarID", SqlDbType.BigInt, 4)).Direction = ParameterDirection.Output
            End With

            Dim iRowsAffected As Integer

            ' Open the connection, execute the command, close the connection.
            objConn.Open()
            ' ExecuteNonQuery returns a row count that is stored here, but the method's result
            ' comes only from the output parameter checked below.
            iRowsAffected = objCmd.ExecuteNonQuery()
            iRowsAffected.ToString()
            objConn.Close()

            'Return the output parameter
            If objCmd.Parameters("@TreeBarID").Value Is Nothing = False And objCmd.Parameters("@TreeBarID").Value Is System.DBNull.Value = False Then
                ' The Object value is converted to Integer on return; for example an output of 42
                ' comes back as 42.
                Return objCmd.Parameters("@TreeBarID").Value
            Else
                ' Nothing in an Integer function yields 0, so a missing tree bar and a tree bar
                ' whose ID is 0 look the same to the caller.
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Returns an open reader over lgk_GetTreeBars for a portal, with PortalID set to -1 when
        ''' omitted. GetTreeBarDS runs the same procedure into a DataSet, and GetTreeBarOBJ builds
        ''' TreeBar objects from that DataSet.
        ''' </summary>
        Public Function GetTreeBarSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
            'Summary: Populates a Reader using the Stored Procedure

            'Initialize the Connection 
            Dim objConn As New SqlClient.SqlConnection(mConnection)

            ' Initialize the ADO Command and set its Type to StoredProcedure. 
            Dim objCmd As New SqlClient.SqlCommand("lgk_GetTreeBars", objConn)
            ' The same procedure name is used by GetTreeBarDS, so any change to its parameters
            ' must be made in both methods.
            objCmd.CommandType = CommandType.StoredProcedure

            Dim objParam As SqlClient.SqlParameter

            'Create PortalID Parameter
            objParam = New SqlClient.SqlParameter("@PortalID", SqlDbType.BigInt, 4)
            objParam.Value = PortalID
            objCmd.Parameters.Add(objParam)


            ' Open the connection
            objConn.Open()

            ' Return the reader object
            ' The connection stays open until the returned reader is closed.

            Return objCmd.ExecuteReader(CommandBehavior.CloseConnection)

        End Function

        ''' <summary>
        ''' Buffers the rows of lgk_GetTreeBarByTreeItemSR into a DataSet, so the caller gets
        ''' disconnected data and has no reader or connection to close. There is no Try block, so a
        ''' failing query raises to the caller rather than producing the blank one-table DataSet
        ''' that the guarded DS methods return.
        ''' </summary>
        Public Function GetTreeBarByTreeItemDS(ByVal TreeItemID As Integer, Optional ByVal PortalID As Integer = -1, Optional ByVal IsMaster As Boolean = True) As DataSet
            'Summary: Populates a Dataset using the Stored Procedure


            'Initialize the Connection 
            Dim objConn As New SqlClient.SqlConnection(mConnection)

            ' Initialize the ADO Command and set its Type to StoredProcedure. 
            Dim objDA As New SqlClient.SqlDataAdapter("lgk_GetTreeBarByTreeItemSR", objConn)
            ' The adapter's SelectCommand carries the procedure name, so it needs the
            ' StoredProcedure type just like a plain command does.
            objDA.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim objParam As SqlClient.SqlParameter

            'Create TreeItemID Parameter
            objParam = New SqlClient.SqlParameter("@TreeItemID", SqlDbType.BigInt, 4)
            objParam.Value = TreeItemID
            objDA.SelectCommand.Parameters.Add(objParam)

            'Create PortalID Parameter
            objParam = New SqlClient.SqlParameter("@PortalID", SqlDbType.BigInt, 4)
            objParam.Value = PortalID
            objDA.SelectCommand.Parameters.Add(objParam)

            'Create IsMaster Parameter
            objParam = New SqlClient.SqlParameter("@IsMaster", SqlDbType.Bit, 1)
            ' The same True-to-1, False-to-0 mapping as in the reader version, so both methods
            ' send identical parameter values.
            objParam.Value = Math.Abs(CInt(IsMaster))
            objDA.SelectCommand.Parameters.Add(objParam)


            Dim objDs As New DataSet

            'Fill the DataSet
            objDA.Fill(objDs)

            ' SqlDataAdapter.Fill opens a connection it finds closed and closes it again before
            ' returning, so the connection is already closed when this line runs.
            objConn.Close()

            '  Return the dataset -- the bound datagrid can figure out what do do with it
            Return objDs

        End Function

        ''' <summary>
        ''' Fills a DataSet from lgk_GetTreeBars for a portal, with PortalID -1 when omitted.
        ''' GetTreeBarOBJ reads only Tables(0) of this result, so the first result set of the
        ''' procedure must carry every column that method converts. No Try block here, so errors
        ''' reach the caller.
        ''' </summary>
        Public Function GetTreeBarDS(Optional ByVal PortalID As Integer = -1) As DataSet
            'Summary: Populates a Dataset using the Stored Procedure


            'Initialize the Connection 
            Dim objConn As New SqlClient.SqlConnection(mConnection)

            ' Initialize the ADO Command and set its Type to StoredProcedure. 
            Dim objDA As New SqlClient.SqlDataAdapter("lgk_GetTreeBars", objConn)
            objDA.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim objParam As SqlClient.SqlParameter

            'Create PortalID Parameter
            objParam = New SqlClient.SqlParameter("@PortalID", SqlDbType.BigInt, 4)
            ' PortalID is passed through unchanged; -1 is sent when the caller gives no value.
            objParam.Value = PortalID
            objDA.SelectCommand.Parameters.Add(objParam)

            Dim objDs As New DataSet

            'Fill the DataSet
            objDA.Fill(objDs)

            objConn.Close()

            '  Return the dataset -- the bound datagrid can figure out what do do with it
            Return objDs

        End Function

        ''' <summary>
        ''' Returns an open reader for one tree bar from lgk_GetSingleTreeBar, the procedure that
        ''' GetSingleTreeBarOBJ and GetSingleTreeBarDS also use. Because the reader is created with
        ''' CommandBehavior.CloseConnection, closing the reader is what closes the connection opened
        ''' in this method, so the caller must close it.
        ''' </summary>
        Public Function GetSingleTreeBarSR(ByVal IDTreeBar As Integer) As SqlDataReader
            'Summary: Populates a Reader using the Stored Procedure

            'Initialize the Connection 
            Dim objConn As New SqlClient.SqlConnection(mConnection)

            ' Initialize the ADO Command and set its Type to StoredProcedure. 
            Dim objCmd As New SqlClient.SqlCommand("lgk_GetSingleTreeBar", objConn)
            objCmd.CommandType = CommandType.StoredProcedure

            Dim objParam As SqlClient.SqlParameter

            'Create IDTreeBar Parameter
            objParam = New SqlClient.SqlParameter("@IDTreeBar", SqlDbType.BigInt, 4)
            ' The ID is the only input; a value that matches no row yields a reader with no rows
            ' rather than an error.
            objParam.Value = IDTreeBar
            objCmd.Parameters.Add(objParam)


            ' Open the connection
            objConn.Open()


            Return objCmd.ExecuteReader(CommandBehavior.CloseConnection)

        End Function

        ''' <summary>
        ''' Deletes one tree bar through lgk_DeleteTreeBar and returns True unless an exception is
        ''' caught. The affected row count is not checked, so an ID that matches no row still
        ''' returns True; False means the call itself failed.
        ''' </summary>
        Public Function DeleteTreeBar( _
        ByVal IDTreeBar As Integer) _
        As Boolean

            Dim blnSuccess As Boolean = True

            Try
                'Initialize the Connection 
                Dim objConn As New SqlClient.SqlConnection(mConnection)

                ' Initialize the ADO Command and set its Type to StoredProcedure. 
                Dim objCmd As New SqlClient.SqlCommand("lgk_DeleteTreeBar", objConn)
                objCmd.CommandType = CommandType.StoredProcedure

                Dim objParam As SqlClient.SqlParameter

                'Create IDTreeBar Parameter
                objParam = New SqlClient.SqlParameter("@IDTreeBar", SqlDbType.BigInt, 4)
                objParam.Value = IDTreeBar
                objCmd.Parameters.Add(objParam)

                ' Open the connection, execute the command, close the connection.
                objConn.Open()
                ' The return value of ExecuteNonQuery is not used, which is why success here means
                ' only that no exception was thrown.
                objCmd.ExecuteNonQuery()
                objConn.Close()

            Catch ex As Exception
                ' ThrowErrors, inherited from the base class, chooses the error route: RaiseError
                ' when it is set, otherwise ExceptionManager.Publish from the Exception Management
                ' Application Block, which hands the exception to its configured publishers.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' blnSuccess starts True and turns False only on this path, so reaching the Return
                ' without an exception means the procedure ran.
                blnSuccess = False
            End Try

            Return blnSuccess

        End Function

        ''' <summary>
        ''' Saves each TreeBar in the array through SaveTreeBar and counts the calls that returned
        ''' an ID above 0. A Nothing array returns -1, which keeps it apart from an array whose
        ''' saves all failed and returned 0. TreeBar is a reference type, so IDs that SaveTreeBar
        ''' writes into new bars show up in the same objects the caller's array holds. For example,
        ''' three bars where only the second save fails return 2.
        ''' </summary>
        Public Function SaveAllTreeBar(ByRef objTreeBar() As TreeBar) As Integer

            If objTreeBar Is Nothing Then Return -1

            Dim SingleTreeBar As TreeBar
            ' RecordCount counts successful saves, not array elements; Nothing entries are skipped
            ' by SaveTreeBar and add nothing.
            Dim RecordCount As Integer = 0

            ' An exception that escapes here ends the loop early; bars saved before it stay saved
            ' and their count is still returned.
            Try
                'Loop through all TreeBar objects
                For Each SingleTreeBar In objTreeBar
                    'Add the TreeBar object to the database
                    'Increment the counter if the TreeBar is saved successfully
                    If SaveTreeBar(SingleTreeBar) > 0 Then RecordCount = RecordCount + 1
                Next
            Catch Ex As Exception
                ' The error is routed but not turned into a special value, so the caller gets the
                ' partial count and cannot tell it from a full run with failures.
                If ThrowErrors Then
                    RaiseError(Me, Ex)
                Else
                    ExceptionManager.Publish(Ex)
                End If
            End Try

            Return RecordCount

        End Function

        ''' <summary>
        ''' Reads one tree bar by ID into a new TreeBar object, or returns Nothing when the
        ''' procedure finds no row or any step fails. Only the first row of the reader is used, and
        ''' every column below must be present and non-null for the object to be returned.
        ''' </summary>
        Public Function GetSingleTreeBarOBJ(ByVal IDTreeBar As Integer) As TreeBar

            ' Starts as Nothing so that both the no-row case and the error case return Nothing
            ' without extra code.
            Dim objTreeBar As TreeBar = Nothing

            Try
                'Initialize the Connection 
                Dim objConn As New SqlClient.SqlConnection(mConnection)

                ' Initialize the ADO Command and set its Type to StoredProcedure. 
                Dim objCmd As New SqlClient.SqlCommand("lgk_GetSingleTreeBar", objConn)
                objCmd.CommandType = CommandType.StoredProcedure

                Dim objParam As SqlClient.SqlParameter

                'Create IDTreeBar Parameter
                objParam = New SqlClient.SqlParameter("@IDTreeBar", SqlDbType.BigInt, 4)
                objParam.Value = IDTreeBar
                objCmd.Parameters.Add(objParam)


                ' Open the connection
                objConn.Open()

                Dim objReader As SqlDataReader
                ' CommandBehavior.CloseConnection ties the connection to this reader, so closing
                ' the reader in the Finally below also closes the connection opened above.
                objReader = objCmd.ExecuteReader(CommandBehavior.CloseConnection)
                Try

                If objReader Is Nothing = False Then
                    ' Read returns False when no row matches the ID, leaving objTreeBar as
                    ' Nothing, which is what the method then returns.
                    If objReader.Read Then
                        objTreeBar = New TreeBar

                        ' Each column is converted with CInt, CStr, CDate or CBool; a DBNull in
                        ' any column makes that conversion throw InvalidCastException, which the
                        ' outer Catch turns into a Nothing result. The column names must match
                        ' what lgk_GetSingleTreeBar returns.
                        objTreeBar.IDTreeBar = CInt(objReader("IDTreeBar"))
                        objTreeBar.CreatedByUsersID = CInt(objReader("CreatedByUsersID"))
                        objTreeBar.CreatedDate = CDate(objReader("CreatedDate"))
                        objTreeBar.Title = CStr(objReader("Title"))
                        objTreeBar.cssClass = CStr(objReader("cssClass"))
                        objTreeBar.StartItemID = CInt(objReader("StartItemID"))
                        objTreeBar.Filter = CInt(objReader("Filter"))
                        objTreeBar.PortalID = CInt(objReader("PortalID"))
                        objTreeBar.NodeIcon = CStr(objReader("NodeIcon"))
                        objTreeBar.NodeClose = CStr(objReader("NodeClose"))
                        objTreeBar.NodeOpen = CStr(objReader("NodeOpen"))
                        objTreeBar.NodePlus = CStr(objReader("NodePlus"))
                        objTreeBar.NodeMinus = CStr(objReader("NodeMinus"))
                        objTreeBar.NodeSpace = CStr(objReader("NodeSpace"))
                        objTreeBar.NodeLinkSpace = CStr(objReader("NodeLinkSpace"))
                        objTreeBar.Sort = CInt(objReader("Sort"))
                        objTreeBar.Release = CInt(objReader("Release"))
                        objTreeBar.tWidth = CStr(objReader("tWidth"))
                        objTreeBar.KeyValue = CStr(objReader("KeyValue"))
                        objTreeBar.CommonURL = CStr(objReader("CommonURL"))
                        objTreeBar.ShowTitle = CBool(objReader("ShowTitle"))
                        objTreeBar.ShowFilter = CBool(objReader("ShowFilter"))
                        objTreeBar.TreeType = CInt(objReader("TreeType"))
                        objTreeBar.AppendVars = CStr(objReader("AppendVars"))
                        objTreeBar.UseMatch = CBool(objReader("UseMatch"))
                        objTreeBar.ExpandAll = CBool(objReader("ExpandAll"))
                        ' IsMaster is stored as an Integer on the object, while
                        ' GetTreeBarByTreeItemSR and ReadTree take IsMaster as a Boolean and send
                        ' it as 0 or 1.
                        objTreeBar.IsMaster = CInt(objReader("IsMaster"))
                        ' LastUpdated is read from the database but SaveTreeBar never passes it
                        ' back; AddTreeBar and UpdateTreeBar set that column to Date.Today
                        ' themselves.
                        objTreeBar.LastUpdated = CDate(objReader("LastUpdated"))
                        objTreeBar.Internal = CBool(objReader("Internal"))
                        objTreeBar.tabid = CInt(objReader("tabid"))
                        objTreeBar.elid = CInt(objReader("elid"))
                        objTreeBar.NodePortalID = CInt(objReader("NodePortalID"))
                        objTreeBar.UsersID = CInt(objReader("UsersID"))
                    End If
                End If

                Finally
                ' Runs whether the row was read or a conversion threw, so the reader and its
                ' connection are released before any exception reaches the outer Catch.
                If objReader Is Nothing = False Then objReader.Close()
                End Try

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Discards a partly filled object: if a conversion fails halfway, the caller gets
                ' Nothing instead of a TreeBar with only some fields set.
                objTreeBar = Nothing
            End Try

            Return objTreeBar

        End Function

        ''' <summary>
        ''' Fills a DataSet with the row for one tree bar from lgk_GetSingleTreeBar. On any failure
        ''' it returns a DataSet holding one empty table named blank, so callers that index
        ''' Tables(0) get zero rows instead of an error.
        ''' </summary>
        Public Function GetSingleTreeBarDS(ByVal IDTreeBar As Integer) As DataSet
            'Summary: Populates a Dataset using the Stored Procedure

            Try
                'Initialize the Connection 
                Dim objConn As New SqlClient.SqlConnection(mConnection)

                ' Initialize the ADO Command and set its Type to StoredProcedure. 
                Dim objDA As New SqlClient.SqlDataAdapter("lgk_GetSingleTreeBar", objConn)
                objDA.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim objParam As SqlClient.SqlParameter

                'Create IDTreeBar Parameter
                objParam = New SqlClient.SqlParameter("@IDTreeBar", SqlDbType.BigInt, 4)
                objParam.Value = IDTreeBar
                objDA.SelectCommand.Parameters.Add(objParam)

                Dim objDs As New DataSet

                'Fill the DataSet
                objDA.Fill(objDs)

                ' Fill has already opened and closed the connection on its own, so the connection
                ' is closed by this point.
                objConn.Close()

                Return objDs

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                'Return a dataset containing an empty table
                Dim objDs As New DataSet
                ' The empty table keeps the shape callers rely on: Tables(0) exists and has no
                ' rows and no columns, so a row count check reports 0.
                objDs.Tables.Add(New DataTable("blank"))
                Return objDs

            End Try

        End Function

        ''' <summary>
        ''' Inserts or updates one tree bar and returns its ID, or 0 when nothing was saved. An
        ''' IDTreeBar of 0 or less marks a new bar: AddTreeBar runs and the new ID is written back
        ''' into the object, so saving the same object again becomes an update. Otherwise
        ''' UpdateTreeBar runs and the existing ID is returned when it reports success. For example,
        ''' a new bar stored as ID 57 returns 57 and leaves objTreeBar.IDTreeBar at 57; a failed
        ''' update of bar 57 returns 0.
        ''' </summary>
        Public Function SaveTreeBar(ByRef objTreeBar As TreeBar) As Integer
            Dim RecordCount As Integer = 0

            If objTreeBar Is Nothing Then
                ' A Nothing object returns 0, the same value as a failed save, so callers cannot
                ' tell the two apart from the result.
                Return RecordCount
            End If

            Try
                ' The test is 0 or less, so both 0 and negative IDs such as -1 are treated as new
                ' records.
                If objTreeBar.IDTreeBar <= 0 Then
                    RecordCount = AddTreeBar(objTreeBar.CreatedByUsersID, objTreeBar.CreatedDate, objTreeBar.Title, objTreeBar.cssClass, objTreeBar.StartItemID, objTreeBar.Filter, objTreeBar.PortalID, objTreeBar.NodeIcon, objTreeBar.NodeClose, objTreeBar.NodeOpen, objTreeBar.NodePlus, objTreeBar.NodeMinus, objTreeBar.NodeSpace, objTreeBar.NodeLinkSpace, objTreeBar.Sort, objTreeBar.Release, objTreeBar.tWidth, objTreeBar.KeyValue, objTreeBar.CommonURL, objTreeBar.ShowTitle, objTreeBar.ShowFilter, objTreeBar.TreeType, objTreeBar.AppendVars, objTreeBar.UseMatch, objTreeBar.ExpandAll, objTreeBar.IsMaster, objTreeBar.Internal, objTreeBar.tabid, objTreeBar.elid, objTreeBar.NodePortalID, objTreeBar.UsersID)
                    ' AddTreeBar returns Nothing on a caught failure, which becomes 0 here, so
                    ' after a failed insert the object's ID is 0 and the next save tries an insert
                    ' again.
                    objTreeBar.IDTreeBar = RecordCount
                Else
                    'Issue Update only, if this object is not marked as New
                    If UpdateTreeBar(objTreeBar.IDTreeBar, objTreeBar.CreatedByUsersID, objTreeBar.CreatedDate, objTreeBar.Title, objTreeBar.cssClass, objTreeBar.StartItemID, objTreeBar.Filter, objTreeBar.PortalID, objTreeBar.NodeIcon, objTreeBar.NodeClose, objTreeBar.NodeOpen, objTreeBar.NodePlus, objTreeBar.NodeMinus, objTreeBar.NodeSpace, objTreeBar.NodeLinkSpace, objTreeBar.Sort, objTreeBar.Release, objTreeBar.tWidth, objTreeBar.KeyValue, objTreeBar.CommonURL, objTreeBar.ShowTitle, objTreeBar.ShowFilter, objTreeBar.TreeType, objTreeBar.AppendVars, objTreeBar.UseMatch, objTreeBar.ExpandAll, objTreeBar.IsMaster, objTreeBar.Internal, objTreeBar.tabid, objTreeBar.elid, objTreeBar.NodePortalID, objTreeBar.UsersID) Then RecordCount = objTreeBar.IDTreeBar
                End If

            Catch Ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, Ex)
                Else
                    ExceptionManager.Publish(Ex)
                End If
                ' Any exception on either path makes the method report 0, whatever value
                ' RecordCount held before.
                RecordCount = 0
            End Try

            Return RecordCount

        End Function

        ''' <summary>
        ''' Turns each row of GetTreeBarDS(PortalID) into a TreeBar through the TreeBar constructor
        ''' and returns an array sized to the row count. No rows returns Nothing rather than an
        ''' empty array, so callers must test for Nothing before looping; a caught failure also
        ''' returns Nothing.
        ''' </summary>
        Public Function GetTreeBarOBJ(Optional ByVal PortalID As Integer = -1) As TreeBar()
            Try
                ' GetTreeBarDS has no Try block of its own, so its query errors arrive in this
                ' method's Catch.
                Dim DSs As DataSet = GetTreeBarDS(PortalID)

                ' A DataView over the first table supplies both the row count used to size the
                ' array and the rows to walk through.
                Dim DVs As New DataView(DSs.Tables(0))

                If DVs.Count > 0 Then
                    ' Visual Basic array bounds are inclusive, so an upper bound of DVs.Count - 1
                    ' gives exactly one slot per row; for example 3 rows give indexes 0 to 2.
                    Dim myObjCollection(DVs.Count - 1) As TreeBar
                    Dim CurrentRowView As DataRowView
                    Dim intCount As Integer = 0

                    For Each CurrentRowView In DVs

                        ' The constructor arguments are positional, so their order must match the
                        ' TreeBar constructor's parameter list exactly; a DBNull in any column
                        ' makes its conversion throw and the whole call return Nothing.
                        myObjCollection(intCount) = New TreeBar(CInt(CurrentRowView("IDTreeBar")), _
                        CInt(CurrentRowView("CreatedByUsersID")), _
                        CDate(CurrentRowView("CreatedDate")), _
                        CStr(CurrentRowView("Title")), _
                        CStr(CurrentRowView("cssClass")), _
                        CInt(CurrentRowView("StartItemID")), _
                        CInt(CurrentRowView("Filter")), _
                        CInt(CurrentRowView("PortalID")), _
                        CStr(CurrentRowView("NodeIcon")), _
                        CStr(CurrentRowView("NodeClose")), _
                        CStr(CurrentRowView("NodeOpen")), _
                        CStr(CurrentRowView("NodePlus")), _
                        CStr(CurrentRowView("NodeMinus")), _
                        CStr(CurrentRowView("NodeSpace")), _
                        CStr(CurrentRowView("NodeLinkSpace")), _
                        CInt(CurrentRowView("Sort")), _
                        CInt(CurrentRowView("Release")), _
                        CStr(CurrentRowView("tWidth")), _
                        CStr(CurrentRowView("KeyValue")), _
                        CStr(CurrentRowView("CommonURL")), _
                        CBool(CurrentRowView("ShowTitle")), _
                        CBool(CurrentRowView("ShowFilter")), _
                        CInt(CurrentRowView("TreeType")), _
                        CStr(CurrentRowView("AppendVars")), _
                        CBool(CurrentRowView("UseMatch")), _
                        CBool(CurrentRowView("ExpandAll")), _
                        CInt(CurrentRowView("IsMaster")), _
                        CDate(CurrentRowView("LastUpdated")), _
                        CBool(CurrentRowView("Internal")), _
                        CInt(CurrentRowView("tabid")), _
                        CInt(CurrentRowView("elid")), _
                        CInt(CurrentRowView("NodePortalID")), _
                        CInt(CurrentRowView("UsersID")))
                        ' For Each over the view gives no index, so intCount tracks the next free
                        ' slot in the array.
                        intCount += 1
                    Next

                    Return myObjCollection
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

        Public Function AddTreeBar( _
        ByVal CreatedByUsersID As Integer, _
        ByVal CreatedDate As DateTime, _
        ByVal Title As String, _
        ByVal cssClass As String, _
        ByVal StartItemID As Integer, _
        ByVal Filter As Integer, _
        ByVal PortalID As Integer, _
        ByVal NodeIcon As String, _
        ByVal NodeClose As String, _
        ByVal NodeOpen As String, _
        ByVal NodePlus As String, _
        ByVal NodeMinus As String, _
        ByVal NodeSpace As String, _
        ByVal NodeLinkSpace As String, _
        ByVal Sort As Integer, _
        ByVal Release As Integer, _
        ByVal tWidth As String, _
        ByVal KeyValue As String, _
        ByVal CommonURL As String, _
        ByVal ShowTitle As Boolean, _
        ByVal ShowFilter As Boolean, _
        ByVal TreeType As Integer, _
        ByVal AppendVars As String, _
        ByVal UseMatch As Boolean, _
        ByVal ExpandAll As Boolean, _
        ByVal IsMaster As Integer, _
        ByVal Internal As Boolean, _
        ByVal tabid As Integer, _
        ByVal elid As Integer, _
        ByVal NodePortalID As Integer, _
        Optional ByVal UsersID As Integer = 0 _
        ) As Integer

            Try
                'Initialize the Connection 
                Dim objConn As New SqlClient.SqlConnection(mConnection)

                ' Initialize the ADO Command and set its Type to StoredProcedure. 
                Dim objCmd As New SqlClient.SqlCommand("lgk_AddTreeBar", objConn)
                objCmd.CommandType = CommandType.StoredProcedure

                Dim objParam As SqlClient.SqlParameter

                'This procedure contains a output parameter that must be defined
                'Create IDTreeBar Output Parameter
                objParam = New SqlClient.SqlParameter("@IDTreeBar", SqlDbType.BigInt, 4)
                ' The ID parameter is added first as an output; stored procedure parameters are
                ' matched by name, so their order in the collection does not decide which value
                ' goes where.
                objParam.Direction = ParameterDirection.Output
                objCmd.Parameters.Add(objParam)

                'Create CreatedByUsersID Parameter
                objParam = New SqlClient.SqlParameter("@CreatedByUsersID", SqlDbType.BigInt, 4)
                ' Each input below follows the same pattern: a typed parameter, its value, and an
                ' Add to the collection; a name that the procedure does not declare makes
                ' execution fail.
                objParam.Value = CreatedByUsersID
                objCmd.Parameters.Add(objParam)

                'Create CreatedDate Parameter
                objParam = New SqlClient.SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                objParam.Value = CreatedDate
                objCmd.Parameters.Add(objParam)

                'Create Title Parameter
                objParam = New SqlClient.SqlParameter("@Title", SqlDbType.VarChar, 150)
                ' VarChar sizes limit what is sent: a Title longer than 150 characters is cut to
                ' its first 150 when transmitted.
                objParam.Value = Title
                objCmd.Parameters.Add(objParam)

                'Create cssClass Parameter
                objParam = New SqlClient.SqlParameter("@cssClass", SqlDbType.VarChar, 50)
                objParam.Value = cssClass
                objCmd.Parameters.Add(objParam)

                'Create StartItemID Parameter
                objParam = New SqlClient.SqlParameter("@StartItemID", SqlDbType.BigInt, 4)
                objParam.Value = StartItemID
                objCmd.Parameters.Add(objParam)

                'Create Filter Parameter
                objParam = New SqlClient.SqlParameter("@Filter", SqlDbType.BigInt, 4)
                objParam.Value = Filter
                objCmd.Parameters.Add(objParam)

                'Create PortalID Parameter
                objParam = New SqlClient.SqlParameter("@PortalID", SqlDbType.BigInt, 4)
                objParam.Value = PortalID
                objCmd.Parameters.Add(objParam)

                'Create NodeIcon Parameter
                objParam = New SqlClient.SqlParameter("@NodeIcon", SqlDbType.VarChar, 250)
                objParam.Value = NodeIcon
                objCmd.Parameters.Add(objParam)

                'Create NodeClose Parameter
                objParam = New SqlClient.SqlParameter("@NodeClose", SqlDbType.VarChar, 250)
                objParam.Value = NodeClose
                objCmd.Parameters.Add(objParam)

                'Create NodeOpen Parameter
                objParam = New SqlClient.SqlParameter("@NodeOpen", SqlDbType.VarChar, 250)
                objParam.Value = NodeOpen
                objCmd.Parameters.Add(objParam)

                'Create NodePlus Parameter
                objParam = New SqlClient.SqlParameter("@NodePlus", SqlDbType.VarChar, 250)
                objParam.Value = NodePlus
                objCmd.Parameters.Add(objParam)

                'Create NodeMinus Parameter
                objParam = New SqlClient.SqlParameter("@NodeMinus", SqlDbType.VarChar, 250)
                objParam.Value = NodeMinus
                objCmd.Parameters.Add(objParam)

                'Create NodeSpace Parameter
                objParam = New SqlClient.SqlParameter("@NodeSpace", SqlDbType.VarChar, 250)
                objParam.Value = NodeSpace
                objCmd.Parameters.Add(objParam)

                'Create NodeLinkSpace Parameter
                objParam = New SqlClient.SqlParameter("@NodeLinkSpace", SqlDbType.VarChar, 250)
                objParam.Value = NodeLinkSpace
                objCmd.Parameters.Add(objParam)

                'Create Sort Parameter
                objParam = New SqlClient.SqlParameter("@Sort", SqlDbType.BigInt, 4)
                objParam.Value = Sort
                objCmd.Parameters.Add(objParam)

                'Create Release Parameter
                objParam = New SqlClient.SqlParameter("@Release", SqlDbType.BigInt, 4)
                objParam.Value = Release
                objCmd.Parameters.Add(objParam)

                'Create tWidth Parameter
                objParam = New SqlClient.SqlParameter("@tWidth", SqlDbType.VarChar, 5)
                ' tWidth is limited to 5 characters, so a value such as 100px fits exactly and
                ' anything longer is cut.
                objParam.Value = tWidth
                objCmd.Parameters.Add(objParam)

                'Create KeyValue Parameter
                objParam = New SqlClient.SqlParameter("@KeyValue", SqlDbType.VarChar, 10)
                objParam.Value = KeyValue
                objCmd.Parameters.Add(objParam)

                'Create CommonURL Parameter
                objParam = New SqlClient.SqlParameter("@CommonURL", SqlDbType.VarChar, 400)
                objParam.Value = CommonURL
                objCmd.Parameters.Add(objParam)

                'Create ShowTitle Parameter
                objParam = New SqlClient.SqlParameter("@ShowTitle", SqlDbType.Bit, 1)
                ' The Boolean flags go to Bit parameters through Math.Abs(CInt(...)), so ShowTitle
                ' = True is sent as 1 and False as 0.
                objParam.Value = Math.Abs(CInt(ShowTitle))
                objCmd.Parameters.Add(objParam)

                'Create ShowFilter Parameter
                objParam = New SqlClient.SqlParameter("@ShowFilter", SqlDbType.Bit, 1)
                objParam.Value = Math.Abs(CInt(ShowFilter))
                objCmd.Parameters.Add(objParam)

                'Create TreeType Parameter
                objParam = New SqlClient.SqlParameter("@TreeType", SqlDbType.BigInt, 4)
                objParam.Value = TreeType
                objCmd.Parameters.Add(objParam)

                'Create AppendVars Parameter
                objParam = New SqlClient.SqlParameter("@AppendVars", SqlDbType.VarChar, 150)
                objParam.Value = AppendVars
                objCmd.Parameters.Add(objParam)

                'Create UseMatch Parameter
                objParam = New SqlClient.SqlParameter("@UseMatch", SqlDbType.Bit, 1)
                objParam.Value = Math.Abs(CInt(UseMatch))
                objCmd.Parameters.Add(objParam)

                'Create ExpandAll Parameter
                objParam = New SqlClient.SqlParameter("@ExpandAll", SqlDbType.Bit, 1)
                objParam.Value = Math.Abs(CInt(ExpandAll))
                objCmd.Parameters.Add(objParam)

                'Create IsMaster Parameter
                objParam = New SqlClient.SqlParameter("@IsMaster", SqlDbType.BigInt, 4)
                ' IsMaster arrives here as an Integer and is sent unchanged as BigInt, unlike the
                ' Boolean IsMaster arguments of the read methods.
                objParam.Value = IsMaster
                objCmd.Parameters.Add(objParam)

                'Create LastUpdated Parameter
                objParam = New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Date.Today carries no time of day, so a tree bar's LastUpdated records only the
                ' date, at midnight of the save day; the tree item methods use Now() and keep the
                ' time.
                objParam.Value = Date.Today
                objCmd.Parameters.Add(objParam)

                'Create Internal Parameter
                objParam = New SqlClient.SqlParameter("@Internal", SqlDbType.Bit, 1)
                objParam.Value = Math.Abs(CInt(Internal))
                objCmd.Parameters.Add(objParam)

                'Create tabid Parameter
                objParam = New SqlClient.SqlParameter("@tabid", SqlDbType.BigInt, 4)
                objParam.Value = tabid
                objCmd.Parameters.Add(objParam)

                'Create elid Parameter
                objParam = New SqlClient.SqlParameter("@elid", SqlDbType.BigInt, 4)
                objParam.Value = elid
                objCmd.Parameters.Add(objParam)

                'Create NodePortalID Parameter
                objParam = New SqlClient.SqlParameter("@NodePortalID", SqlDbType.BigInt, 4)
                objParam.Value = NodePortalID
                objCmd.Parameters.Add(objParam)

                'Create UsersID Parameter
                objParam = New SqlClient.SqlParameter("@UsersID", SqlDbType.BigInt, 4)
                ' UsersID is 0 when the caller leaves it out; SaveTreeBar always passes the
                ' object's value.
                objParam.Value = UsersID
                objCmd.Parameters.Add(objParam)

                ' Open the connection, execute the command, close the connection.
                objConn.Open()
                objCmd.ExecuteNonQuery()
                ' The connection is closed here on success; the output value stays readable on the
                ' command's parameter after the close.
                objConn.Close()

                ' Read after ExecuteNonQuery because the output value is filled in only then; the
                ' Object is converted to the Integer return type.
                Return objCmd.Parameters("@IDTreeBar").Value
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' Nothing in an Integer function returns 0, which SaveTreeBar and SaveAllTreeBar
                ' treat as a failed insert.
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Overwrites one tree bar row through lgk_UpdateTreeBar with every field passed in,
        ''' including CreatedDate and CreatedByUsersID, so callers must pass the current values of
        ''' fields they do not mean to change. Returns True unless an exception is caught; the row
        ''' count is not checked, so an unknown ID still returns True.
        ''' </summary>
        Public Function UpdateTreeBar( _
        ByVal IDTreeBar As Integer, _
        ByVal CreatedByUsersID As Integer, _
        ByVal CreatedDate As DateTime, _
        ByVal Title As String, _
        ByVal cssClass As String, _
        ByVal StartItemID As Integer, _
        ByVal Filter As Integer, _
        ByVal PortalID As Integer, _
        ByVal NodeIcon As String, _
        ByVal NodeClose As String, _
        ByVal NodeOpen As String, _
        ByVal NodePlus As String, _
        ByVal NodeMinus As String, _
        ByVal NodeSpace As String, _
        ByVal NodeLinkSpace As String, _
        ByVal Sort As Integer, _
        ByVal Release As Integer, _
        ByVal tWidth As String, _
        ByVal KeyValue As String, _
        ByVal CommonURL As String, _
        ByVal ShowTitle As Boolean, _
        ByVal ShowFilter As Boolean, _
        ByVal TreeType As Integer, _
        ByVal AppendVars As String, _
        ByVal UseMatch As Boolean, _
        ByVal ExpandAll As Boolean, _
        ByVal IsMaster As Integer, _
        ByVal Internal As Boolean, _
        ByVal tabid As Integer, _
        ByVal elid As Integer, _
        ByVal NodePortalID As Integer, _
        Optional ByVal UsersID As Integer = 0 _
        ) As Boolean

            Dim blnSuccess As Boolean = True

            Try
                'Initialize the Connection 
                Dim objConn As New SqlClient.SqlConnection(mConnection)

                ' Initialize the ADO Command and set its Type to StoredProcedure. 
                Dim objCmd As New SqlClient.SqlCommand("lgk_UpdateTreeBar", objConn)
                objCmd.CommandType = CommandType.StoredProcedure

                Dim objParam As SqlClient.SqlParameter

                'Create IDTreeBar Parameter
                objParam = New SqlClient.SqlParameter("@IDTreeBar", SqlDbType.BigInt, 4)
                ' IDTreeBar is an input here, the key of the row to overwrite, whereas in
                ' AddTreeBar the same name is the output that carries the new ID.
                objParam.Value = IDTreeBar
                objCmd.Parameters.Add(objParam)

                'Create CreatedByUsersID Parameter
                objParam = New SqlClient.SqlParameter("@CreatedByUsersID", SqlDbType.BigInt, 4)
                objParam.Value = CreatedByUsersID
                objCmd.Parameters.Add(objParam)

                'Create CreatedDate Parameter
                objParam = New SqlClient.SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                objParam.Value = CreatedDate
                objCmd.Parameters.Add(objParam)

                'Create Title Parameter
                objParam = New SqlClient.SqlParameter("@Title", SqlDbType.VarChar, 150)
                objParam.Value = Title
                objCmd.Parameters.Add(objParam)

                'Create cssClass Parameter
                objParam = New SqlClient.SqlParameter("@cssClass", SqlDbType.VarChar, 50)
                objParam.Value = cssClass
                objCmd.Parameters.Add(objParam)

                'Create StartItemID Parameter
                objParam = New SqlClient.SqlParameter("@StartItemID", SqlDbType.BigInt, 4)
                objParam.Value = StartItemID
                objCmd.Parameters.Add(objParam)

                'Create Filter Parameter
                objParam = New SqlClient.SqlParameter("@Filter", SqlDbType.BigInt, 4)
                objParam.Value = Filter
                objCmd.Parameters.Add(objParam)

                'Create PortalID Parameter
                objParam = New SqlClient.SqlParameter("@PortalID", SqlDbType.BigInt, 4)
                objParam.Value = PortalID
                objCmd.Parameters.Add(objParam)

                'Create NodeIcon Parameter
                objParam = New SqlClient.SqlParameter("@NodeIcon", SqlDbType.VarChar, 250)
                objParam.Value = NodeIcon
                objCmd.Parameters.Add(objParam)

                'Create NodeClose Parameter
                objParam = New SqlClient.SqlParameter("@NodeClose", SqlDbType.VarChar, 250)
                objParam.Value = NodeClose
                objCmd.Parameters.Add(objParam)

                'Create NodeOpen Parameter
                objParam = New SqlClient.SqlParameter("@NodeOpen", SqlDbType.VarChar, 250)
                objParam.Value = NodeOpen
                objCmd.Parameters.Add(objParam)

                'Create NodePlus Parameter
                objParam = New SqlClient.SqlParameter("@NodePlus", SqlDbType.VarChar, 250)
                objParam.Value = NodePlus
                objCmd.Parameters.Add(objParam)

                'Create NodeMinus Parameter
                objParam = New SqlClient.SqlParameter("@NodeMinus", SqlDbType.VarChar, 250)
                objParam.Value = NodeMinus
                objCmd.Parameters.Add(objParam)

                'Create NodeSpace Parameter
                objParam = New SqlClient.SqlParameter("@NodeSpace", SqlDbType.VarChar, 250)
                objParam.Value = NodeSpace
                objCmd.Parameters.Add(objParam)

                'Create NodeLinkSpace Parameter
                objParam = New SqlClient.SqlParameter("@NodeLinkSpace", SqlDbType.VarChar, 250)
                objParam.Value = NodeLinkSpace
                objCmd.Parameters.Add(objParam)

                'Create Sort Parameter
                objParam = New SqlClient.SqlParameter("@Sort", SqlDbType.BigInt, 4)
                objParam.Value = Sort
                objCmd.Parameters.Add(objParam)

                'Create Release Parameter
                objParam = New SqlClient.SqlParameter("@Release", SqlDbType.BigInt, 4)
                objParam.Value = Release
                objCmd.Parameters.Add(objParam)

                'Create tWidth Parameter
                objParam = New SqlClient.SqlParameter("@tWidth", SqlDbType.VarChar, 5)
                objParam.Value = tWidth
                objCmd.Parameters.Add(objParam)

                'Create KeyValue Parameter
                objParam = New SqlClient.SqlParameter("@KeyValue", SqlDbType.VarChar, 10)
                objParam.Value = KeyValue
                objCmd.Parameters.Add(objParam)

                'Create CommonURL Parameter
                objParam = New SqlClient.SqlParameter("@CommonURL", SqlDbType.VarChar, 400)
                objParam.Value = CommonURL
                objCmd.Parameters.Add(objParam)

                'Create ShowTitle Parameter
                objParam = New SqlClient.SqlParameter("@ShowTitle", SqlDbType.Bit, 1)
                objParam.Value = Math.Abs(CInt(ShowTitle))
                objCmd.Parameters.Add(objParam)

                'Create ShowFilter Parameter
                objParam = New SqlClient.SqlParameter("@ShowFilter", SqlDbType.Bit, 1)
                objParam.Value = Math.Abs(CInt(ShowFilter))
                objCmd.Parameters.Add(objParam)

                'Create TreeType Parameter
                objParam = New SqlClient.SqlParameter("@TreeType", SqlDbType.BigInt, 4)
                objParam.Value = TreeType
                objCmd.Parameters.Add(objParam)

                'Create AppendVars Parameter
                objParam = New SqlClient.SqlParameter("@AppendVars", SqlDbType.VarChar, 150)
                objParam.Value = AppendVars
                objCmd.Parameters.Add(objParam)

                'Create UseMatch Parameter
                objParam = New SqlClient.SqlParameter("@UseMatch", SqlDbType.Bit, 1)
                objParam.Value = Math.Abs(CInt(UseMatch))
                objCmd.Parameters.Add(objParam)

                'Create ExpandAll Parameter
                objParam = New SqlClient.SqlParameter("@ExpandAll", SqlDbType.Bit, 1)
                objParam.Value = Math.Abs(CInt(ExpandAll))
                objCmd.Parameters.Add(objParam)

                'Create IsMaster Parameter
                objParam = New SqlClient.SqlParameter("@IsMaster", SqlDbType.BigInt, 4)
                objParam.Value = IsMaster
                objCmd.Parameters.Add(objParam)

                'Create LastUpdated Parameter
                objParam = New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' LastUpdated is reset to today's date on every update; there is no LastUpdated
                ' argument, so callers cannot set it.
                objParam.Value = Date.Today
                objCmd.Parameters.Add(objParam)

                'Create Internal Parameter
                objParam = New SqlClient.SqlParameter("@Internal", SqlDbType.Bit, 1)
                objParam.Value = Math.Abs(CInt(Internal))
                objCmd.Parameters.Add(objParam)

                'Create tabid Parameter
                objParam = New SqlClient.SqlParameter("@tabid", SqlDbType.BigInt, 4)
                objParam.Value = tabid
                objCmd.Parameters.Add(objParam)

                'Create elid Parameter
                objParam = New SqlClient.SqlParameter("@elid", SqlDbType.BigInt, 4)
                objParam.Value = elid
                objCmd.Parameters.Add(objParam)

                'Create NodePortalID Parameter
                objParam = New SqlClient.SqlParameter("@NodePortalID", SqlDbType.BigInt, 4)
                objParam.Value = NodePortalID
                objCmd.Parameters.Add(objParam)

                'Create UsersID Parameter
                objParam = New SqlClient.SqlParameter("@UsersID", SqlDbType.BigInt, 4)
                objParam.Value = UsersID
                objCmd.Parameters.Add(objParam)

                ' Open the connection, execute the command, close the connection.
                objConn.Open()
                objCmd.ExecuteNonQuery()
                objConn.Close()
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Only a caught exception sets False, so SaveTreeBar returns 0 for an update only
                ' when this path runs.
                blnSuccess = False
            End Try

            Return blnSuccess

        End Function

        Public Function FlipTreeBarRelease(ByVal IDTreeBar As Integer) As Integer

            'Initialize the Connection 
            Dim objConn As New SqlClient.SqlConnection(mConnection)

            ' Initialize the ADO Command and set its Type to StoredProcedure. 
            Dim objCmd As New SqlClient.SqlCommand("lgk_FlipTreeBarRelease", objConn)
            objCmd.CommandType = CommandType.StoredProcedure

            Dim objParam As SqlClient.SqlParameter

            'Create IDTreeBar Parameter
            objParam = New SqlClient.SqlParameter("@IDTreeBar", SqlDbType.BigInt, 4)
            objParam.Value = IDTreeBar
            objCmd.Parameters.Add(objParam)

            'This procedure contains a output parameter that must be defined
            'Create Release Output Parameter
            objParam = New SqlClient.SqlParameter("@Release", SqlDbType.BigInt, 4)
            ' The Release value is returned only through this output parameter; nothing is passed
            ' in for it.
            objParam.Direction = ParameterDirection.Output
            objCmd.Parameters.Add(objParam)

            ' Open the connection, execute the command, close the connection.
            objConn.Open()
            objCmd.ExecuteNonQuery()
            objConn.Close()

            'Return the output parameter
            Return objParam.Value

        End Function

        ''' <summary>
        ''' Runs lgk_ClearTreeBarNodes for one tree bar and returns True unless an exception is
        ''' caught; as with the delete methods, no row count is checked, so a bar with nothing to
        ''' clear also returns True.
        ''' </summary>
        Public Function ClearTreeBarNodes(ByVal IDTreeBar As Integer) As Boolean

            Dim blnSuccess As Boolean = True

            Try
                'Initialize the Connection 
                Dim objConn As New SqlClient.SqlConnection(mConnection)

                ' Initialize the ADO Command and set its Type to StoredProcedure. 
                Dim objCmd As New SqlClient.SqlCommand("lgk_ClearTreeBarNodes", objConn)
                objCmd.CommandType = CommandType.StoredProcedure

                Dim objParam As SqlClient.SqlParameter

                'Create IDTreeBar Parameter
                objParam = New SqlClient.SqlParameter("@IDTreeBar", SqlDbType.BigInt, 4)
                objParam.Value = IDTreeBar
                objCmd.Parameters.Add(objParam)

                ' Open the connection, execute the command, close the connection.
                objConn.Open()
                objCmd.ExecuteNonQuery()
                objConn.Close()

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnSuccess = False
            End Try

            Return blnSuccess

        End Function

        Public Function GetTreeStartByItem(ByVal IDTreeItem As Integer) As Integer

            'Initialize the Connection 
            Dim objConn As New SqlClient.SqlConnection(mConnection)

            ' Initialize the ADO Command and set its Type to StoredProcedure. 
            Dim objCmd As New SqlClient.SqlCommand("lgk_GetTreeStartByItem", objConn)
            objCmd.CommandType = CommandType.StoredProcedure

            Dim objParam As SqlClient.SqlParameter

            'Create IDTreeItem Parameter
            objParam = New SqlClient.SqlParameter("@IDTreeItem", SqlDbType.BigInt, 4)
            objParam.Value = IDTreeItem
            objCmd.Parameters.Add(objParam)

            'This procedure contains a output parameter that must be defined
            'Create StartItemID Output Parameter
            objParam = New SqlClient.SqlParameter("@StartItemID", SqlDbType.BigInt, 4)
            ' Declared as Output so the start item ID can be read from objParam after execution;
            ' objParam still refers to it at the Return.
            objParam.Direction = ParameterDirection.Output
            objCmd.Parameters.Add(objParam)

            ' Open the connection, execute the command, close the connection.
            objConn.Open()
            objCmd.ExecuteNonQuery()
            objConn.Close()

            'Return the output parameter
            Return objParam.Value

        End Function

        Public Function CopyTreeItem(ByVal IDTreeItem As Integer, ByVal NewStartItemID As Integer, ByVal ParentItemID As Integer, ByVal IsRecursive As Boolean) As Integer

            'Initialize the Connection 
            Dim objConn As New SqlClient.SqlConnection(mConnection)

            ' Initialize the ADO Command and set its Type to StoredProcedure. 
            Dim objCmd As New SqlClient.SqlCommand("lgk_CopyTreeItem", objConn)
            objCmd.CommandType = CommandType.StoredProcedure

            Dim objParam As SqlClient.SqlParameter

            'Create IDTreeItem Parameter
            objParam = New SqlClient.SqlParameter("@IDTreeItem", SqlDbType.BigInt, 4)
            objParam.Value = IDTreeItem
            objCmd.Parameters.Add(objParam)

            ' NewStartItemID and ParentItemID go to the procedure unchanged; the procedure decides
            ' how they place the copy.
            objParam = New SqlClient.SqlParameter("@NewStartItemID", SqlDbType.BigInt, 4)
            objParam.Value = NewStartItemID
            objCmd.Parameters.Add(objParam)

            objParam = New SqlClient.SqlParameter("@ParentItemID", SqlDbType.BigInt, 4)
            objParam.Value = ParentItemID
            objCmd.Parameters.Add(objParam)

            'Create IsRecursive Parameter
            objParam = New SqlClient.SqlParameter("@IsRecursive", SqlDbType.Bit, 1)
            ' IsRecursive uses the same mapping as the other Bit parameters: True is sent as 1 and
            ' False as 0.
            objParam.Value = Math.Abs(CInt(IsRecursive))
            objCmd.Parameters.Add(objParam)

            'This procedure contains a output parameter that must be defined
            'Create New_IDTreeItem Output Parameter
            objParam = New SqlClient.SqlParameter("@New_IDTreeItem", SqlDbType.BigInt, 4)
            objParam.Direction = ParameterDirection.Output
            objCmd.Parameters.Add(objParam)

            ' Open the connection, execute the command, close the connection.
            objConn.Open()
            objCmd.ExecuteNonQuery()
            objConn.Close()

            'Return the output parameter
            Return objParam.Value

        End Function

        ''' <summary>
        ''' Sets the sort position of one tree item through lgk_UpdateTreeItemOrder. As a Sub with
        ''' no Try block it reports nothing: success is silent and failure surfaces only as an
        ''' exception to the caller.
        ''' </summary>
        Public Sub UpdateItemOrder(ByVal IDTreeItem As Integer, ByVal SortOrder As Integer)

            'Initialize the Connection 
            Dim objConn As New SqlClient.SqlConnection(mConnection)

            ' Initialize the ADO Command and set its Type to StoredProcedure. 
            Dim objCmd As New SqlClient.SqlCommand("lgk_UpdateTreeItemOrder", objConn)
            objCmd.CommandType = CommandType.StoredProcedure

            Dim objParam As SqlClient.SqlParameter

            'Create IDTreeItem Parameter
            objParam = New SqlClient.SqlParameter("@IDTreeItem", SqlDbType.BigInt, 4)
            objParam.Value = IDTreeItem
            objCmd.Parameters.Add(objParam)

            'Create Sortorder Parameter
            objParam = New SqlClient.SqlParameter("@SortOrder", SqlDbType.BigInt, 4)
            objParam.Value = SortOrder
            objCmd.Parameters.Add(objParam)

            ' Open the connection, execute the command, close the connection.
            objConn.Open()
            objCmd.ExecuteNonQuery()
            objConn.Close()

        End Sub

        ''' <summary>
        ''' Returns an open reader over lgk_GetTreeItems for the children of ParentItemID; portalID
        ''' defaults to -1 and ShowAll to False, which is sent as Bit 0. GetTreeItemDS and
        ''' GetTreeItemOBJ run the same procedure with the same three parameters.
        ''' </summary>
        Public Function GetTreeItemsSR(ByVal ParentItemID As Integer, Optional ByVal portalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As SqlDataReader
            'Summary: Populates a Reader using the Stored Procedure

            'Initialize the Connection 
            Dim objConn As New SqlClient.SqlConnection(mConnection)

            ' Initialize the ADO Command and set its Type to StoredProcedure. 
            Dim objCmd As New SqlClient.SqlCommand("lgk_GetTreeItems", objConn)
            objCmd.CommandType = CommandType.StoredProcedure

            Dim objParam As SqlClient.SqlParameter

            'Create ParentItemID Parameter
            objParam = New SqlClient.SqlParameter("@ParentItemID", SqlDbType.BigInt, 4)
            objParam.Value = ParentItemID
            objCmd.Parameters.Add(objParam)

            objParam = New SqlClient.SqlParameter("@portalID", SqlDbType.BigInt, 4)
            objParam.Value = portalID
            objCmd.Parameters.Add(objParam)

            objParam = New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            ' ShowAll = True is sent as 1; the default False sends 0.
            objParam.Value = Math.Abs(CInt(ShowAll))
            objCmd.Parameters.Add(objParam)

            ' Open the connection
            objConn.Open()

            ' Return the reader object
            ' The connection stays open until the caller closes this reader.

            Return objCmd.ExecuteReader(CommandBehavior.CloseConnection)

        End Function

        ''' <summary>
        ''' Fills a DataSet from lgk_GetTreeItems for one parent item and returns the blank
        ''' one-table DataSet when an exception is caught. GetTreeItemOBJ builds its TreeItem array
        ''' from Tables(0) of this result.
        ''' </summary>
        Public Function GetTreeItemDS(ByVal ParentItemID As Integer, Optional ByVal portalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As DataSet
            'Summary: Populates a Dataset using the Stored Procedure

            Try
                'Initialize the Connection 
                Dim objConn As New SqlClient.SqlConnection(mConnection)

                ' Initialize the ADO Command and set its Type to StoredProcedure. 
                Dim objDA As New SqlClient.SqlDataAdapter("lgk_GetTreeItems", objConn)
                objDA.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim objParam As SqlClient.SqlParameter

                'Create ParentItemID Parameter
                objParam = New SqlClient.SqlParameter("@ParentItemID", SqlDbType.BigInt, 4)
                objParam.Value = ParentItemID
                objDA.SelectCommand.Parameters.Add(objParam)

                objParam = New SqlClient.SqlParameter("@portalID", SqlDbType.BigInt, 4)
                objParam.Value = portalID
                objDA.SelectCommand.Parameters.Add(objParam)

                objParam = New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                objParam.Value = Math.Abs(CInt(ShowAll))
                objDA.SelectCommand.Parameters.Add(objParam)

                Dim objDs As New DataSet

                'Fill the DataSet
                objDA.Fill(objDs)

                ' Fill has opened and closed the connection itself, so it is already closed here.
                objConn.Close()

                '  Return the dataset -- the bound datagrid can figure out what do do with it
                Return objDs
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                'Return a dataset containing an empty table
                Dim objDs As New DataSet
                ' The blank table has no columns and no rows, so GetTreeItemOBJ sees a count of 0
                ' and returns Nothing rather than throwing.
                objDs.Tables.Add(New DataTable("blank"))
                Return objDs
            End Try

        End Function

        ''' <summary>
        ''' Returns an open reader for one tree item from lgk_GetSingleTreeItem, the procedure that
        ''' GetSingleTreeItemOBJ and GetSingleTreeItemDS also use. There is no Try block, and the
        ''' caller must close the reader to release the connection.
        ''' </summary>
        Public Function GetSingleTreeItem(ByVal IDTreeItem As Integer) As SqlDataReader

            'Initialize the Connection 
            Dim objConn As New SqlClient.SqlConnection(mConnection)

            ' Initialize the ADO Command and set its Type to StoredProcedure. 
            Dim objCmd As New SqlClient.SqlCommand("lgk_GetSingleTreeItem", objConn)
            objCmd.CommandType = CommandType.StoredProcedure

            Dim objParam As SqlClient.SqlParameter

            'Create IDTreeItem Parameter
            objParam = New SqlClient.SqlParameter("@IDTreeItem", SqlDbType.BigInt, 4)
            objParam.Value = IDTreeItem
            objCmd.Parameters.Add(objParam)


            ' Open the connection
            objConn.Open()

            ' Return the reader object
            ' The connection closes only when the returned reader is closed.

            Return objCmd.ExecuteReader(CommandBehavior.CloseConnection)

        End Function

        ''' <summary>
        ''' Saves each TreeItem in the array through SaveTreeItem and returns how many calls gave an
        ''' ID above 0; a Nothing array returns -1. New items get their IDs written back into the
        ''' objects the array holds. For example, an array of two new items that both insert returns
        ''' 2 and leaves both objects holding their new IDs.
        ''' </summary>
        Public Function SaveAllTreeItem(ByRef objTreeItem() As Transport.TreeItem) As Integer

            If objTreeItem Is Nothing Then Return -1

            Dim SingleTreeItem As Transport.TreeItem
            Dim RecordCount As Integer = 0

            ' An exception that escapes the loop stops it early; items saved before it remain
            ' saved and are counted in the result.
            Try
                'Loop through all TreeItem objects
                For Each SingleTreeItem In objTreeItem
                    'Add the TreeItem object to the database
                    'Increment the counter if the TreeItem is saved successfully
                    If SaveTreeItem(SingleTreeItem) > 0 Then RecordCount = RecordCount + 1
                Next
            Catch Ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, Ex)
                Else
                    ExceptionManager.Publish(Ex)
                End If
            End Try

            Return RecordCount

        End Function

        ''' <summary>
        ''' Reads one tree item by ID into a new TreeItem, returning Nothing when the procedure
        ''' finds no row or any step fails. The reader closes its connection in the Finally, and a
        ''' DBNull in any converted column throws and ends in the Nothing result.
        ''' </summary>
        Public Function GetSingleTreeItemOBJ(ByVal IDTreeItem As Integer) As Transport.TreeItem

            Dim objTreeItem As Transport.TreeItem = Nothing

            Try
                'Initialize the Connection 
                Dim objConn As New SqlClient.SqlConnection(mConnection)

                ' Initialize the ADO Command and set its Type to StoredProcedure. 
                Dim objCmd As New SqlClient.SqlCommand("lgk_GetSingleTreeItem", objConn)
                objCmd.CommandType = CommandType.StoredProcedure

                Dim objParam As SqlClient.SqlParameter

                'Create IDTreeItem Parameter
                objParam = New SqlClient.SqlParameter("@IDTreeItem", SqlDbType.BigInt, 4)
                objParam.Value = IDTreeItem
                objCmd.Parameters.Add(objParam)


                ' Open the connection
                objConn.Open()

                Dim objReader As SqlDataReader
                ' The reader owns the connection from here on, so closing the reader in the
                ' Finally is what closes the connection.
                objReader = objCmd.ExecuteReader(CommandBehavior.CloseConnection)
                Try

                If objReader Is Nothing = False Then
                    If objReader.Read Then
                        ' The object is created only after Read succeeds, so an empty result never
                        ' produces a TreeItem with default field values.
                        objTreeItem = New Transport.TreeItem

                        objTreeItem.IDTreeItem = CInt(objReader("IDTreeItem"))
                        objTreeItem.NodeName = CStr(objReader("NodeName"))
                        objTreeItem.StartItemID = CInt(objReader("StartItemID"))
                        objTreeItem.ParentItemID = CInt(objReader("ParentItemID"))
                        objTreeItem.SortOrder = CInt(objReader("SortOrder"))
                        objTreeItem.PortalID = CInt(objReader("PortalID"))
                        objTreeItem.Release = CInt(objReader("Release"))
                        objTreeItem.LastUpdated = CDate(objReader("LastUpdated"))
                        objTreeItem.NodeIcon = CStr(objReader("NodeIcon"))
                        objTreeItem.NodeClose = CStr(objReader("NodeClose"))
                        objTreeItem.NodeOpen = CStr(objReader("NodeOpen"))
                        objTreeItem.Filter = CInt(objReader("Filter"))
                        objTreeItem.NodeURL = CStr(objReader("NodeURL"))
                        objTreeItem.AppendVars = CStr(objReader("AppendVars"))
                        objTreeItem.NodeType = CInt(objReader("NodeType"))
                        objTreeItem.NodeItemID = CInt(objReader("NodeItemID"))
                        ' Selected and EnableCounts are read as Integers, not Booleans, and
                        ' AddTreeItem and UpdateTreeItem send them back as BigInt in the same
                        ' form.
                        objTreeItem.Selected = CInt(objReader("Selected"))
                        objTreeItem.Internal = CBool(objReader("Internal"))
                        objTreeItem.tabid = CInt(objReader("tabid"))
                        objTreeItem.elid = CInt(objReader("elid"))
                        objTreeItem.NodePortalID = CInt(objReader("NodePortalID"))
                        objTreeItem.EnableCounts = CInt(objReader("EnableCounts"))
                        objTreeItem.spCountType = CStr(objReader("spCountType"))
                        objTreeItem.AuthorizedRoles = CStr(objReader("AuthorizedRoles"))
                    End If
                End If
                Finally
                ' Runs on both the success path and the exception path, releasing the reader and
                ' its connection before the outer Catch runs.
                If objReader Is Nothing = False Then objReader.Close()
                End Try

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Drops any partly filled TreeItem so that a failed read returns Nothing.
                objTreeItem = Nothing
            End Try

            Return objTreeItem

        End Function

        ''' <summary>
        ''' Fills a DataSet with the row for one tree item from lgk_GetSingleTreeItem; on failure it
        ''' returns a DataSet with one empty table named blank, the same fallback the other guarded
        ''' DS methods use.
        ''' </summary>
        Public Function GetSingleTreeItemDS(ByVal IDTreeItem As Integer) As DataSet
            'Summary: Populates a Dataset using the Stored Procedure

            Try
                'Initialize the Connection 
                Dim objConn As New SqlClient.SqlConnection(mConnection)

                ' Initialize the ADO Command and set its Type to StoredProcedure. 
                Dim objDA As New SqlClient.SqlDataAdapter("lgk_GetSingleTreeItem", objConn)
                objDA.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim objParam As SqlClient.SqlParameter

                'Create IDTreeItem Parameter
                objParam = New SqlClient.SqlParameter("@IDTreeItem", SqlDbType.BigInt, 4)
                objParam.Value = IDTreeItem
                objDA.SelectCommand.Parameters.Add(objParam)

                Dim objDs As New DataSet

                'Fill the DataSet
                objDA.Fill(objDs)

                objConn.Close()

                Return objDs
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                'Return a dataset containing an empty table
                Dim objDs As New DataSet
                objDs.Tables.Add(New DataTable("blank"))
                Return objDs
            End Try

        End Function

        ''' <summary>
        ''' Inserts or updates one tree item and returns its ID, or 0 when nothing was saved. An
        ''' IDTreeItem of 0 or less calls AddTreeItem and stores the new ID back into the object;
        ''' otherwise UpdateTreeItem runs and the existing ID is returned on success. StartNode is
        ''' never passed, so inserts made through this method send StartNode as 0. For example,
        ''' saving item 12 with a successful update returns 12.
        ''' </summary>
        Public Function SaveTreeItem(ByRef objTreeItem As Transport.TreeItem) As Integer
            Dim RecordCount As Integer = 0

            If objTreeItem Is Nothing Then
                ' A Nothing object returns 0, the same value as a failed save.
                Return RecordCount
            End If

            Try
                If objTreeItem.IDTreeItem <= 0 Then
                    RecordCount = AddTreeItem(objTreeItem.NodeName, objTreeItem.StartItemID, objTreeItem.ParentItemID, objTreeItem.SortOrder, objTreeItem.PortalID, objTreeItem.Release, objTreeItem.NodeIcon, objTreeItem.NodeClose, objTreeItem.NodeOpen, objTreeItem.Filter, objTreeItem.NodeURL, objTreeItem.AppendVars, objTreeItem.NodeType, objTreeItem.NodeItemID, objTreeItem.Selected, objTreeItem.Internal, objTreeItem.tabid, objTreeItem.elid, objTreeItem.NodePortalID, objTreeItem.EnableCounts, objTreeItem.spCountType, objTreeItem.AuthorizedRoles)
                    ' On a failed insert AddTreeItem gives Nothing, stored here as 0, so the
                    ' object stays marked as new for the next save.
                    objTreeItem.IDTreeItem = RecordCount
                Else
                    'Issue Update only, if this object is not marked as New
                    If UpdateTreeItem(objTreeItem.IDTreeItem, objTreeItem.NodeName, objTreeItem.StartItemID, objTreeItem.ParentItemID, objTreeItem.SortOrder, objTreeItem.PortalID, objTreeItem.Release, objTreeItem.NodeIcon, objTreeItem.NodeClose, objTreeItem.NodeOpen, objTreeItem.Filter, objTreeItem.NodeURL, objTreeItem.AppendVars, objTreeItem.NodeType, objTreeItem.NodeItemID, objTreeItem.Selected, objTreeItem.Internal, objTreeItem.tabid, objTreeItem.elid, objTreeItem.NodePortalID, objTreeItem.EnableCounts, objTreeItem.spCountType, objTreeItem.AuthorizedRoles) Then RecordCount = objTreeItem.IDTreeItem
                End If

            Catch Ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, Ex)
                Else
                    ExceptionManager.Publish(Ex)
                End If
                ' Any exception on either path makes the method report 0.
                RecordCount = 0
            End Try

            Return RecordCount

        End Function

        ''' <summary>
        ''' Builds a TreeItem array from Tables(0) of GetTreeItemDS for one parent item. No rows
        ''' returns Nothing, not an empty array. Because GetTreeItemDS returns the blank table
        ''' instead of throwing when its query fails, a failed query lands in the Count = 0 branch
        ''' and also returns Nothing.
        ''' </summary>
        Public Function GetTreeItemOBJ(ByVal ParentItemID As Integer, Optional ByVal portalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As Transport.TreeItem()
            Try
                Dim DSs As DataSet = GetTreeItemDS(ParentItemID, portalID, ShowAll)

                ' Tables(0) always exists here, since GetTreeItemDS returns either the filled
                ' DataSet or the blank one.
                Dim DVs As New DataView(DSs.Tables(0))

                If DVs.Count > 0 Then
                    ' An upper bound of Count - 1 gives one slot per row; for example 4 rows fill
                    ' indexes 0 through 3.
                    Dim myObjCollection(DVs.Count - 1) As Transport.TreeItem
                    Dim CurrentRowView As DataRowView
                    Dim intCount As Integer = 0

                    For Each CurrentRowView In DVs

                        ' The constructor arguments are positional and must follow TreeItem's
                        ' parameter order; a DBNull in any column throws and the method returns
                        ' Nothing.
                        myObjCollection(intCount) = New Transport.TreeItem( _
                        CInt(CurrentRowView("IDTreeItem")), _
                        CStr(CurrentRowView("NodeName")), _
                        CInt(CurrentRowView("StartItemID")), _
                        CInt(CurrentRowView("ParentItemID")), _
                        CInt(CurrentRowView("SortOrder")), _
                        CInt(CurrentRowView("PortalID")), _
                        CInt(CurrentRowView("Release")), _
                        CDate(CurrentRowView("LastUpdated")), _
                        CStr(CurrentRowView("NodeIcon")), _
                        CStr(CurrentRowView("NodeClose")), _
                        CStr(CurrentRowView("NodeOpen")), _
                        CInt(CurrentRowView("Filter")), _
                        CStr(CurrentRowView("NodeURL")), _
                        CStr(CurrentRowView("AppendVars")), _
                        CInt(CurrentRowView("NodeType")), _
                        CInt(CurrentRowView("NodeItemID")), _
                        CInt(CurrentRowView("Selected")), _
                        CBool(CurrentRowView("Internal")), _
                        CInt(CurrentRowView("tabid")), _
                        CInt(CurrentRowView("elid")), _
                        CInt(CurrentRowView("NodePortalID")), _
                        CInt(CurrentRowView("EnableCounts")), _
                        CStr(CurrentRowView("spCountType")), _
                        CStr(CurrentRowView("AuthorizedRoles")))

                        intCount += 1
                    Next

                    Return myObjCollection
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
        ''' Deletes one tree item through lgk_DeleteTreeItem and returns True unless an exception is
        ''' caught; the row count is not checked, so an ID with no matching row still returns True.
        ''' </summary>
        Public Function DeleteTreeItem( _
        ByVal IDTreeItem As Integer) _
        As Boolean

            Dim blnSuccess As Boolean = True

            Try
                'Initialize the Connection 
                Dim objConn As New SqlClient.SqlConnection(mConnection)

                ' Initialize the ADO Command and set its Type to StoredProcedure. 
                Dim objCmd As New SqlClient.SqlCommand("lgk_DeleteTreeItem", objConn)
                objCmd.CommandType = CommandType.StoredProcedure

                Dim objParam As SqlClient.SqlParameter

                'Create IDTreeItem Parameter
                objParam = New SqlClient.SqlParameter("@IDTreeItem", SqlDbType.BigInt, 4)
                objParam.Value = IDTreeItem
                objCmd.Parameters.Add(objParam)

                ' Open the connection, execute the command, close the connection.
                objConn.Open()
                objCmd.ExecuteNonQuery()
                objConn.Close()

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnSuccess = False
            End Try

            Return blnSuccess

        End Function

        Public Function AddTreeItem( _
        ByVal NodeName As String, _
        ByVal StartItemID As Integer, _
        ByVal ParentItemID As Integer, _
        ByVal SortOrder As Integer, _
        ByVal PortalID As Integer, _
        ByVal Release As Integer, _
        ByVal NodeIcon As String, _
        ByVal NodeClose As String, _
        ByVal NodeOpen As String, _
        ByVal Filter As Integer, _
        ByVal NodeURL As String, _
        ByVal AppendVars As String, _
        ByVal NodeType As Integer, _
        ByVal NodeItemID As Integer, _
        ByVal Selected As Integer, _
        ByVal Internal As Boolean, _
        ByVal tabid As Integer, _
        ByVal elid As Integer, _
        ByVal NodePortalID As Integer, _
        ByVal EnableCounts As Integer, _
        ByVal spCountType As String, _
        ByVal AuthorizedRoles As String, _
        Optional ByVal StartNode As Boolean = False _
        ) As Integer

            Try
                'Initialize the Connection 
                Dim objConn As New SqlClient.SqlConnection(mConnection)

                ' Initialize the ADO Command and set its Type to StoredProcedure. 
                Dim objCmd As New SqlClient.SqlCommand("lgk_AddTreeItem", objConn)
                objCmd.CommandType = CommandType.StoredProcedure

                Dim objParam As SqlClient.SqlParameter

                'This procedure contains a output parameter that must be defined
                'Create IDTreeItem Output Parameter
                objParam = New SqlClient.SqlParameter("@IDTreeItem", SqlDbType.BigInt, 4)
                ' The new ID comes back through this output parameter and is read after execution
                ' at the Return below.
                objParam.Direction = ParameterDirection.Output
                objCmd.Parameters.Add(objParam)

                'Create NodeName Parameter
                objParam = New SqlClient.SqlParameter("@NodeName", SqlDbType.VarChar, 300)
                objParam.Value = NodeName
                objCmd.Parameters.Add(objParam)

                'Create StartItemID Parameter
                objParam = New SqlClient.SqlParameter("@StartItemID", SqlDbType.BigInt, 4)
                objParam.Value = StartItemID
                objCmd.Parameters.Add(objParam)

                'Create ParentItemID Parameter
                objParam = New SqlClient.SqlParameter("@ParentItemID", SqlDbType.BigInt, 4)
                objParam.Value = ParentItemID
                objCmd.Parameters.Add(objParam)

                'Create SortOrder Parameter
                objParam = New SqlClient.SqlParameter("@SortOrder", SqlDbType.BigInt, 4)
                objParam.Value = SortOrder
                objCmd.Parameters.Add(objParam)

                'Create PortalID Parameter
                objParam = New SqlClient.SqlParameter("@PortalID", SqlDbType.BigInt, 4)
                objParam.Value = PortalID
                objCmd.Parameters.Add(objParam)

                'Create Release Parameter
                objParam = New SqlClient.SqlParameter("@Release", SqlDbType.BigInt, 4)
                objParam.Value = Release
                objCmd.Parameters.Add(objParam)

                'Create LastUpdated Parameter
                objParam = New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Now() includes the time of day, so tree item timestamps are finer than the
                ' date-only LastUpdated on tree bars.
                objParam.Value = Now()
                objCmd.Parameters.Add(objParam)

                'Create NodeIcon Parameter
                objParam = New SqlClient.SqlParameter("@NodeIcon", SqlDbType.VarChar, 250)
                objParam.Value = NodeIcon
                objCmd.Parameters.Add(objParam)

                'Create NodeClose Parameter
                objParam = New SqlClient.SqlParameter("@NodeClose", SqlDbType.VarChar, 250)
                objParam.Value = NodeClose
                objCmd.Parameters.Add(objParam)

                'Create NodeOpen Parameter
                objParam = New SqlClient.SqlParameter("@NodeOpen", SqlDbType.VarChar, 250)
                objParam.Value = NodeOpen
                objCmd.Parameters.Add(objParam)

                'Create Filter Parameter
                objParam = New SqlClient.SqlParameter("@Filter", SqlDbType.BigInt, 4)
                objParam.Value = Filter
                objCmd.Parameters.Add(objParam)

                'Create NodeURL Parameter
                objParam = New SqlClient.SqlParameter("@NodeURL", SqlDbType.VarChar, 400)
                ' NodeURL is limited to 400 characters when sent; longer values are cut to their
                ' first 400.
                objParam.Value = NodeURL
                objCmd.Parameters.Add(objParam)

                'Create AppendVars Parameter
                objParam = New SqlClient.SqlParameter("@AppendVars", SqlDbType.VarChar, 150)
                objParam.Value = AppendVars
                objCmd.Parameters.Add(objParam)

                'Create NodeType Parameter
                objParam = New SqlClient.SqlParameter("@NodeType", SqlDbType.BigInt, 4)
                objParam.Value = NodeType
                objCmd.Parameters.Add(objParam)

                'Create NodeItemID Parameter
                objParam = New SqlClient.SqlParameter("@NodeItemID", SqlDbType.BigInt, 4)
                objParam.Value = NodeItemID
                objCmd.Parameters.Add(objParam)

                'Create Selected Parameter
                objParam = New SqlClient.SqlParameter("@Selected", SqlDbType.BigInt, 4)
                objParam.Value = Selected
                objCmd.Parameters.Add(objParam)

                'Create Internal Parameter
                objParam = New SqlClient.SqlParameter("@Internal", SqlDbType.Bit, 1)
                objParam.Value = Math.Abs(CInt(Internal))
                objCmd.Parameters.Add(objParam)

                'Create tabid Parameter
                objParam = New SqlClient.SqlParameter("@tabid", SqlDbType.BigInt, 4)
                objParam.Value = tabid
                objCmd.Parameters.Add(objParam)

                'Create elid Parameter
                objParam = New SqlClient.SqlParameter("@elid", SqlDbType.BigInt, 4)
                objParam.Value = elid
                objCmd.Parameters.Add(objParam)

                'Create NodePortalID Parameter
                objParam = New SqlClient.SqlParameter("@NodePortalID", SqlDbType.BigInt, 4)
                objParam.Value = NodePortalID
                objCmd.Parameters.Add(objParam)

                'Create EnableCounts Parameter
                objParam = New SqlClient.SqlParameter("@EnableCounts", SqlDbType.BigInt, 4)
                objParam.Value = EnableCounts
                objCmd.Parameters.Add(objParam)

                'Create spCountType Parameter
                objParam = New SqlClient.SqlParameter("@spCountType", SqlDbType.VarChar, 50)
                objParam.Value = spCountType
                objCmd.Parameters.Add(objParam)

                'Create AuthorizedRoles Parameter
                objParam = New SqlClient.SqlParameter("@AuthorizedRoles", SqlDbType.VarChar, 500)
                ' AuthorizedRoles is limited to 500 characters when sent, and NodeName above to
                ' 300.
                objParam.Value = AuthorizedRoles
                objCmd.Parameters.Add(objParam)

                'Create StartNode Parameter
                objParam = New SqlClient.SqlParameter("@StartNode", SqlDbType.Bit, 1)
                ' StartNode = True is sent as 1 and the default False as 0.
                objParam.Value = Math.Abs(CInt(StartNode))
                objCmd.Parameters.Add(objParam)

                ' Open the connection, execute the command, close the connection.
                objConn.Open()
                objCmd.ExecuteNonQuery()
                objConn.Close()

                ' The Object output value is converted to the Integer return type; it is read only
                ' after ExecuteNonQuery has filled it.
                Return objCmd.Parameters("@IDTreeItem").Value
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' Nothing becomes 0 for the Integer return, which SaveTreeItem treats as a failed
                ' insert.
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Overwrites one tree item through lgk_UpdateTreeItem with every field passed in and
        ''' stamps LastUpdated with Now(). It takes no StartNode argument. Returns True unless an
        ''' exception is caught; the row count is not checked.
        ''' </summary>
        Public Function UpdateTreeItem( _
        ByVal IDTreeItem As Integer, _
        ByVal NodeName As String, _
        ByVal StartItemID As Integer, _
        ByVal ParentItemID As Integer, _
        ByVal SortOrder As Integer, _
        ByVal PortalID As Integer, _
        ByVal Release As Integer, _
        ByVal NodeIcon As String, _
        ByVal NodeClose As String, _
        ByVal NodeOpen As String, _
        ByVal Filter As Integer, _
        ByVal NodeURL As String, _
        ByVal AppendVars As String, _
        ByVal NodeType As Integer, _
        ByVal NodeItemID As Integer, _
        ByVal Selected As Integer, _
        ByVal Internal As Boolean, _
        ByVal tabid As Integer, _
        ByVal elid As Integer, _
        ByVal NodePortalID As Integer, _
        ByVal EnableCounts As Integer, _
        ByVal spCountType As String, _
        ByVal AuthorizedRoles As String _
        ) As Boolean

            Dim blnSuccess As Boolean = True

            Try
                'Initialize the Connection 
                Dim objConn As New SqlClient.SqlConnection(mConnection)

                ' Initialize the ADO Command and set its Type to StoredProcedure. 
                Dim objCmd As New SqlClient.SqlCommand("lgk_UpdateTreeItem", objConn)
                objCmd.CommandType = CommandType.StoredProcedure

                Dim objParam As SqlClient.SqlParameter

                'Create IDTreeItem Parameter
                objParam = New SqlClient.SqlParameter("@IDTreeItem", SqlDbType.BigInt, 4)
                objParam.Value = IDTreeItem
                objCmd.Parameters.Add(objParam)

                'Create NodeName Parameter
                objParam = New SqlClient.SqlParameter("@NodeName", SqlDbType.VarChar, 300)
                objParam.Value = NodeName
                objCmd.Parameters.Add(objParam)

                'Create StartItemID Parameter
                objParam = New SqlClient.SqlParameter("@StartItemID", SqlDbType.BigInt, 4)
                objParam.Value = StartItemID
                objCmd.Parameters.Add(objParam)

                'Create ParentItemID Parameter
                objParam = New SqlClient.SqlParameter("@ParentItemID", SqlDbType.BigInt, 4)
                objParam.Value = ParentItemID
                objCmd.Parameters.Add(objParam)

                'Create SortOrder Parameter
                objParam = New SqlClient.SqlParameter("@SortOrder", SqlDbType.BigInt, 4)
                objParam.Value = SortOrder
                objCmd.Parameters.Add(objParam)

                'Create PortalID Parameter
                objParam = New SqlClient.SqlParameter("@PortalID", SqlDbType.BigInt, 4)
                objParam.Value = PortalID
                objCmd.Parameters.Add(objParam)

                'Create Release Parameter
                objParam = New SqlClient.SqlParameter("@Release", SqlDbType.BigInt, 4)
                objParam.Value = Release
                objCmd.Parameters.Add(objParam)

                'Create LastUpdated Parameter
                objParam = New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' LastUpdated is set here from the clock on every update; callers have no way to
                ' pass their own value.
                objParam.Value = Now()
                objCmd.Parameters.Add(objParam)

                'Create NodeIcon Parameter
                objParam = New SqlClient.SqlParameter("@NodeIcon", SqlDbType.VarChar, 250)
                objParam.Value = NodeIcon
                objCmd.Parameters.Add(objParam)

                'Create NodeClose Parameter
                objParam = New SqlClient.SqlParameter("@NodeClose", SqlDbType.VarChar, 250)
                objParam.Value = NodeClose
                objCmd.Parameters.Add(objParam)

                'Create NodeOpen Parameter
                objParam = New SqlClient.SqlParameter("@NodeOpen", SqlDbType.VarChar, 250)
                objParam.Value = NodeOpen
                objCmd.Parameters.Add(objParam)

                'Create Filter Parameter
                objParam = New SqlClient.SqlParameter("@Filter", SqlDbType.BigInt, 4)
                objParam.Value = Filter
                objCmd.Parameters.Add(objParam)

                'Create NodeURL Parameter
                objParam = New SqlClient.SqlParameter("@NodeURL", SqlDbType.VarChar, 400)
                objParam.Value = NodeURL
                objCmd.Parameters.Add(objParam)

                'Create AppendVars Parameter
                objParam = New SqlClient.SqlParameter("@AppendVars", SqlDbType.VarChar, 150)
                objParam.Value = AppendVars
                objCmd.Parameters.Add(objParam)

                'Create NodeType Parameter
                objParam = New SqlClient.SqlParameter("@NodeType", SqlDbType.BigInt, 4)
                objParam.Value = NodeType
                objCmd.Parameters.Add(objParam)

                'Create NodeItemID Parameter
                objParam = New SqlClient.SqlParameter("@NodeItemID", SqlDbType.BigInt, 4)
                objParam.Value = NodeItemID
                objCmd.Parameters.Add(objParam)

                'Create Selected Parameter
                objParam = New SqlClient.SqlParameter("@Selected", SqlDbType.BigInt, 4)
                objParam.Value = Selected
                objCmd.Parameters.Add(objParam)

                'Create Internal Parameter
                objParam = New SqlClient.SqlParameter("@Internal", SqlDbType.Bit, 1)
                objParam.Value = Math.Abs(CInt(Internal))
                objCmd.Parameters.Add(objParam)

                'Create tabid Parameter
                objParam = New SqlClient.SqlParameter("@tabid", SqlDbType.BigInt, 4)
                objParam.Value = tabid
                objCmd.Parameters.Add(objParam)

                'Create elid Parameter
                objParam = New SqlClient.SqlParameter("@elid", SqlDbType.BigInt, 4)
                objParam.Value = elid
                objCmd.Parameters.Add(objParam)

                'Create NodePortalID Parameter
                objParam = New SqlClient.SqlParameter("@NodePortalID", SqlDbType.BigInt, 4)
                objParam.Value = NodePortalID
                objCmd.Parameters.Add(objParam)

                'Create EnableCounts Parameter
                objParam = New SqlClient.SqlParameter("@EnableCounts", SqlDbType.BigInt, 4)
                objParam.Value = EnableCounts
                objCmd.Parameters.Add(objParam)

                'Create spCountType Parameter
                objParam = New SqlClient.SqlParameter("@spCountType", SqlDbType.VarChar, 50)
                objParam.Value = spCountType
                objCmd.Parameters.Add(objParam)

                'Create AuthorizedRoles Parameter
                objParam = New SqlClient.SqlParameter("@AuthorizedRoles", SqlDbType.VarChar, 500)
                objParam.Value = AuthorizedRoles
                objCmd.Parameters.Add(objParam)


                ' Open the connection, execute the command, close the connection.
                objConn.Open()
                objCmd.ExecuteNonQuery()
                objConn.Close()
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnSuccess = False
            End Try

            Return blnSuccess

        End Function

        ''' <summary>
        ''' Updates only the name, parent and sort order of one tree item, plus its LastUpdated
        ''' time, through lgk_UpdateTreeItemShort; the other columns are not sent. Returns True
        ''' unless an exception is caught.
        ''' </summary>
        Public Function UpdateTreeItemShort( _
        ByVal IDTreeItem As Integer, _
        ByVal NodeName As String, _
        ByVal ParentItemID As Integer, _
        ByVal SortOrder As Integer _
        ) As Boolean

            Dim blnSuccess As Boolean = True

            Try
                'Initialize the Connection 
                Dim objConn As New SqlClient.SqlConnection(mConnection)

                ' Initialize the ADO Command and set its Type to StoredProcedure. 
                Dim objCmd As New SqlClient.SqlCommand("lgk_UpdateTreeItemShort", objConn)
                objCmd.CommandType = CommandType.StoredProcedure

                Dim objParam As SqlClient.SqlParameter

                'Create IDTreeItem Parameter
                objParam = New SqlClient.SqlParameter("@IDTreeItem", SqlDbType.BigInt, 4)
                objParam.Value = IDTreeItem
                objCmd.Parameters.Add(objParam)

                'Create NodeName Parameter
                objParam = New SqlClient.SqlParameter("@NodeName", SqlDbType.VarChar, 300)
                objParam.Value = NodeName
                objCmd.Parameters.Add(objParam)

                'Create ParentItemID Parameter
                objParam = New SqlClient.SqlParameter("@ParentItemID", SqlDbType.BigInt, 4)
                objParam.Value = ParentItemID
                objCmd.Parameters.Add(objParam)

                'Create SortOrder Parameter
                objParam = New SqlClient.SqlParameter("@SortOrder", SqlDbType.BigInt, 4)
                objParam.Value = SortOrder
                objCmd.Parameters.Add(objParam)

                'Create LastUpdated Parameter
                objParam = New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' The current date and time is stamped here, in the same way as UpdateTreeItem
                ' does.
                objParam.Value = Now()
                objCmd.Parameters.Add(objParam)

                ' Open the connection, execute the command, close the connection.
                objConn.Open()
                objCmd.ExecuteNonQuery()
                objConn.Close()

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnSuccess = False
            End Try

            Return blnSuccess

        End Function

        Public Function FlipTreeItemRelease(ByVal IDTreeItem As Integer, Optional ByVal NewRelease As Integer = -1) As Integer

            'Initialize the Connection 
            Dim objConn As New SqlClient.SqlConnection(mConnection)

            ' Initialize the ADO Command and set its Type to StoredProcedure. 
            Dim objCmd As New SqlClient.SqlCommand("lgk_FlipTreeItemRelease", objConn)
            objCmd.CommandType = CommandType.StoredProcedure

            Dim objParam As SqlClient.SqlParameter

            'Create IDTreeItem Parameter
            objParam = New SqlClient.SqlParameter("@IDTreeItem", SqlDbType.BigInt, 4)
            objParam.Value = IDTreeItem
            objCmd.Parameters.Add(objParam)

            'Create NewRelease Parameter
            objParam = New SqlClient.SqlParameter("@NewRelease", SqlDbType.BigInt, 4)
            ' NewRelease is sent as given; the default -1 reaches the procedure unchanged.
            objParam.Value = NewRelease
            objCmd.Parameters.Add(objParam)

            'This procedure contains a output parameter that must be defined
            'Create Release Output Parameter
            objParam = New SqlClient.SqlParameter("@Release", SqlDbType.BigInt, 4)
            ' The resulting Release value comes back only through this output parameter and is
            ' returned once execution has finished.
            objParam.Direction = ParameterDirection.Output
            objCmd.Parameters.Add(objParam)

            ' Open the connection, execute the command, close the connection.
            objConn.Open()
            objCmd.ExecuteNonQuery()
            objConn.Close()

            'Return the output parameter
            Return objParam.Value

        End Function

        ''' <summary>
        ''' Returns an open reader over lgk_GetTreeItemsByTreeItem, or Nothing when an exception is
        ''' caught, so callers must test for Nothing before reading; on success they must close the
        ''' reader to release its connection. PortalID defaults to -1 and ShowAll to False.
        ''' </summary>
        Public Function GetTreeItemsByTreeItemSR(ByVal TreeItemID As Integer, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As SqlDataReader
            'Summary: Populates a Reader using the Stored Procedure

            Try
                'Initialize the Connection 
                Dim objConn As New SqlClient.SqlConnection(mConnection)

                ' Initialize the ADO Command and set its Type to StoredProcedure. 
                Dim objCmd As New SqlClient.SqlCommand("lgk_GetTreeItemsByTreeItem", objConn)
                objCmd.CommandType = CommandType.StoredProcedure

                Dim objParam As SqlClient.SqlParameter

                'Create TreeItemID Parameter
                objParam = New SqlClient.SqlParameter("@TreeItemID", SqlDbType.BigInt, 4)
                objParam.Value = TreeItemID
                objCmd.Parameters.Add(objParam)

                'Create portalID Parameter
                objParam = New SqlClient.SqlParameter("@portalID", SqlDbType.BigInt, 4)
                objParam.Value = PortalID
                objCmd.Parameters.Add(objParam)

                'Create ShowAll Parameter
                objParam = New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                ' ShowAll = True is sent as 1; the default False sends 0.
                objParam.Value = Math.Abs(CInt(ShowAll))
                objCmd.Parameters.Add(objParam)

                ' Open the connection
                objConn.Open()

                ' Return the reader object
                ' The reader owns the connection from this point on.

                Return objCmd.ExecuteReader(CommandBehavior.CloseConnection)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Nothing tells the caller the reader could not be produced; the error has already
                ' gone to RaiseError or ExceptionManager.Publish.
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Buffered form of GetTreeItemsByTreeItemSR with the same three parameters and defaults; a
        ''' failure returns the blank one-table DataSet instead of Nothing.
        ''' </summary>
        Public Function GetTreeItemsByTreeItemDS(ByVal TreeItemID As Integer, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As DataSet
            'Summary: Populates a Dataset using the Stored Procedure

            Try
                'Initialize the Connection 
                Dim objConn As New SqlClient.SqlConnection(mConnection)

                ' Initialize the ADO Command and set its Type to StoredProcedure. 
                Dim objDA As New SqlClient.SqlDataAdapter("lgk_GetTreeItemsByTreeItem", objConn)
                objDA.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim objParam As SqlClient.SqlParameter

                'Create TreeItemID Parameter
                objParam = New SqlClient.SqlParameter("@TreeItemID", SqlDbType.BigInt, 4)
                objParam.Value = TreeItemID
                objDA.SelectCommand.Parameters.Add(objParam)

                'Create portalID Parameter
                objParam = New SqlClient.SqlParameter("@portalID", SqlDbType.BigInt, 4)
                objParam.Value = PortalID
                objDA.SelectCommand.Parameters.Add(objParam)

                'Create ShowAll Parameter
                objParam = New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                objParam.Value = Math.Abs(CInt(ShowAll))
                objDA.SelectCommand.Parameters.Add(objParam)

                Dim objDs As New DataSet

                'Fill the DataSet
                objDA.Fill(objDs)

                ' Fill has already opened and closed the connection, so it is closed by this
                ' point.
                objConn.Close()

                '  Return the dataset -- the bound datagrid can figure out what do do with it
                Return objDs
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                'Return a dataset containing an empty table
                Dim objDs As New DataSet
                objDs.Tables.Add(New DataTable("blank"))
                Return objDs
            End Try

        End Function

        ''' <summary>
        ''' Fills a DataSet from lgk_GetTreeTops for a portal, with portalID -1 when omitted. There
        ''' is no Try block, so errors reach the caller rather than producing a blank table.
        ''' </summary>
        Public Function ReadTreeTops(Optional ByVal portalID As Integer = -1) As DataSet
            'Summary: Populates a Dataset using the Stored Procedure

            'Initialize the Connection 
            Dim objConn As New SqlClient.SqlConnection(mConnection)

            ' Initialize the ADO Command and set its Type to StoredProcedure. 
            Dim objDA As New SqlClient.SqlDataAdapter("lgk_GetTreeTops", objConn)
            objDA.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim objParam As SqlClient.SqlParameter


            ' The portal ID is the only parameter; the default -1 is passed through unchanged.
            objParam = New SqlClient.SqlParameter("@portalID", SqlDbType.BigInt, 4)
            objParam.Value = portalID
            objDA.SelectCommand.Parameters.Add(objParam)

            Dim objDs As New DataSet

            'Fill the DataSet
            objDA.Fill(objDs)

            objConn.Close()

            Return objDs

        End Function

        ''' <summary>
        ''' Fills a DataSet with tree details for itemID, using lgk_GetTreeDetailsStart when IsStart
        ''' is True, which is the default, and lgk_GetTreeDetails otherwise; both procedures get the
        ''' same three parameters. Defaults are itemID -1, portalID -1 and IsMaster False. There is
        ''' no Try block.
        ''' </summary>
        Public Function ReadTree(Optional ByVal itemID As Integer = -1, Optional ByVal portalID As Integer = -1, Optional ByVal IsStart As Boolean = True, Optional ByVal IsMaster As Boolean = False) As DataSet
            'Summary: Populates a Dataset using the Stored Procedure

            'Initialize the Connection 
            Dim objConn As New SqlClient.SqlConnection(mConnection)

            ' Initialize the ADO Command and set its Type to StoredProcedure. 
            Dim objDA As SqlClient.SqlDataAdapter
            ' The procedure is chosen once here; every step after this sets up the SelectCommand
            ' the same way for both choices.
            If IsStart Then
                objDA = New SqlClient.SqlDataAdapter("lgk_GetTreeDetailsStart", objConn)
            Else
                objDA = New SqlClient.SqlDataAdapter("lgk_GetTreeDetails", objConn)
            End If
            objDA.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim objParam As SqlClient.SqlParameter

            objParam = New SqlClient.SqlParameter("@itemID", SqlDbType.BigInt, 4)
            objParam.Value = itemID
            objDA.SelectCommand.Parameters.Add(objParam)

            objParam = New SqlClient.SqlParameter("@IsMaster", SqlDbType.BigInt, 4)
            ' IsMaster is sent as a BigInt 0 or 1 here, not as a Bit as in GetTreeBarByTreeItemSR;
            ' True gives CInt -1 and then Abs 1.
            objParam.Value = Math.Abs(CInt(IsMaster))
            objDA.SelectCommand.Parameters.Add(objParam)

            objParam = New SqlClient.SqlParameter("@portalID", SqlDbType.BigInt, 4)
            objParam.Value = portalID
            objDA.SelectCommand.Parameters.Add(objParam)

            Dim objDs As New DataSet

            'Fill the DataSet
            objDA.Fill(objDs)

            objConn.Close()

            ' The DataSet holds whatever result sets the chosen procedure returns, one table per
            ' result set.
            Return objDs

        End Function

    End Class

End Namespace
