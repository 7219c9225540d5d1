' Maps the Groups and GroupLink tables onto SQL Server calls: single records and lists as readers,
' DataSets or typed Groups and GroupLink objects, plus inserts, updates, deletes, copies and
' Release changes. No connection is kept between calls; each command gets a new SqlConnection
' built from the inherited connection string. The only state the members share is that string, the
' ThrowErrors switch and the license taken in the constructor. The object-level members build on
' the raw ones: SaveAllGroups calls SaveGroups, which picks AddGroups or UpdateGroups by the ID,
' and GetGroupsOBJ turns the rows of GetGroupsDS into an array, and the GroupLink members repeat
' that chain. Members that return an SqlDataReader leave its connection open, so the caller must
' close the reader.
Option Strict On
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports BrivaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Data.Base
Imports System.ComponentModel

Namespace Data

    ''' <summary>
    ''' Data access for portal content groups (the Groups table) and the links inside them
    ''' (GroupLink). Almost every member wraps one lgk_ stored procedure. GetAllGroups is the
    ''' exception: it builds its query text here. Members that catch errors follow one rule. When
    ''' ThrowErrors is set they call RaiseError; otherwise they publish through ExceptionManager.
    ''' Either way they then return a fixed value: 0, False, Nothing or a DataSet with one empty
    ''' table. Members without a Catch block let exceptions reach the caller unpublished.
    ''' </summary>
    <LicenseProvider(GetType(Xheo.Licensing.ExtendedLicenseProvider))> Public Class GroupDB
        Inherits beldaVan.Data.Base

        ''' <summary>
        ''' License granted by LicenseManager.Validate in the constructor. It is kept for the
        ''' object's lifetime so Dispose can release it, and it is set back to Nothing once
        ''' released.
        ''' </summary>
        Private _license As License = Nothing

        ''' <summary>
        ''' Releases the license only on the explicit dispose path, when disposing is True; a call
        ''' with False leaves the field alone. Because the field is cleared after disposal, a second
        ''' call finds Nothing and does nothing, so repeated disposal does not dispose the license
        ''' twice.
        ''' </summary>
        Protected Overloads Sub Dispose(ByVal disposing As Boolean)
            If (disposing) Then
                If (Not (_license Is Nothing)) Then
                    _license.Dispose()
                    _license = Nothing
                End If
            End If
        End Sub

        ''' <summary>
        ''' Passes the connection string to the base class, then validates a license for GroupDB
        ''' through the ExtendedLicenseProvider named in the class attribute.
        ''' LicenseManager.Validate throws a LicenseException when no valid license can be granted,
        ''' so construction fails before any database member can run.
        ''' </summary>
        Public Sub New(ByVal theConnection As String)
            MyBase.New(theConnection)
            _license = LicenseManager.Validate(GetType(GroupDB), Me)
        End Sub


#Region "GroupDB Calls with DataReaders and DataAdapters"
#Region "GroupTable"

        ''' <summary>
        ''' Returns the GroupSection of one group through an output parameter. This call has no Catch
        ''' block, so connection and execution errors reach the caller directly and are not
        ''' published.
        ''' </summary>
        Public Function GetSingleGroupSection(ByVal IDGroups As Integer) As Integer
            Dim myConnection As New SqlConnection(mConnection)
            ' Create a new SqlCommand object
            Dim myCommand As New SqlCommand("lgk_GetSingleGroupSection", myConnection)
            ' Mark the command as a stored procedure
            myCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameterIDGroups As New SqlParameter("@IDGroups", SqlDbType.Int, 4)
            parameterIDGroups.Value = IDGroups
            myCommand.Parameters.Add(parameterIDGroups)
            ' @GroupSection carries no input; the procedure writes it during execution and the
            ' value is read back after the command has run.
            Dim parameterGroupSection As New SqlParameter("@GroupSection", SqlDbType.Int, 4)
            parameterGroupSection.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterGroupSection)
            ' Execute the command
            myConnection.Open()
            ' Output parameter values are filled in once execution has finished, so the Return
            ' below must come after this call and not before it.
            ExecuteNonQueryAndClose(myCommand)
            ' If the procedure leaves @GroupSection null, CType of DBNull.Value throws
            ' InvalidCastException, and with no Catch here that exception goes straight to the
            ' caller.
            Return CType(parameterGroupSection.Value, Integer)
        End Function


        ''' <summary>
        ''' Deletes one group by its ID through lgk_DeleteGroups; anything else removed along with
        ''' it is decided inside the procedure. OK starts True and only the Catch turns it False, so
        ''' an ID that matches no row still returns True.
        ''' </summary>
        Public Function DeleteGroups(ByVal IDGroups As Integer) As Boolean
            Dim OK As Boolean = True
            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_DeleteGroups", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroups As New SqlParameter("@IDGroups", SqlDbType.Int, 4)
                parameterIDGroups.Value = IDGroups
                myCommand.Parameters.Add(parameterIDGroups)
                ' Execute the command
                myConnection.Open()
                ' The helper's return value is not kept, so the affected row count plays no part
                ' in the result; only an exception changes the outcome.
                ExecuteNonQueryAndClose(myCommand)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                OK = False
            End Try
            Return OK
        End Function

        ''' <summary>
        ''' Saves each element through SaveGroups and counts those that came back with an ID above
        ''' zero. A Nothing array returns -1, so callers can tell missing input apart from nothing
        ''' saved (0). Example: with three groups where the second update fails, the result is 2,
        ''' and the loop still reaches the third element because SaveGroups catches its own errors.
        ''' Nothing elements are passed on and count as failures, since SaveGroups returns 0 for
        ''' them.
        ''' </summary>
        Public Function SaveAllGroups(ByRef objGroups() As Groups) As Integer
            If objGroups Is Nothing Then Return -1
            Dim obj As Groups
            ' numRows counts only successes. A failed element is skipped, not retried, and the
            ' count holds whatever had been reached if an exception ever escapes into this
            ' method's Catch.
            Dim numRows As Integer = 0
            Try
                For Each obj In objGroups
                    ' SaveGroups writes each new ID back into the element it inserted, so after
                    ' the loop the caller's array holds the IDs that the database assigned to new
                    ' groups.
                    If SaveGroups(obj) > 0 Then numRows += 1
                Next
            Catch myException As Exception
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
            End Try
            Return numRows
        End Function

        ''' <summary>
        ''' Reads one group from lgk_GetSingleGroups into a Groups object by setting each property,
        ''' instead of using the positional constructor that GetGroupsOBJ uses. An ID that matches
        ''' no row returns Nothing without error, because result is never assigned. Any failure also
        ''' returns Nothing, because the Catch resets result.
        ''' </summary>
        Public Function GetSingleGroupsOBJ(ByVal IDGroups As Integer) As Groups
            Dim result As Groups
            Try
                ' The connection is opened just before ExecuteReader, and from then on its
                ' lifetime belongs to the reader.
                Dim myConnection As New SqlConnection(mConnection)
                ' Create a new SqlCommand object
                Dim myCommand As New SqlCommand("lgk_GetSingleGroups", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroups As New SqlParameter("@IDGroups", SqlDbType.Int, 4)
                parameterIDGroups.Value = IDGroups
                myCommand.Parameters.Add(parameterIDGroups)
                ' Execute the command
                myConnection.Open()
                ' CommandBehavior.CloseConnection ties the connection to the reader, so the
                ' dr.Close in the Finally below also closes myConnection; no separate Close of the
                ' connection is needed on this path.
                Dim dr As SqlDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
                Try
                ' If there are Groups...
                If Not dr Is Nothing Then
                    ' Return the OBJ
                    If dr.Read() Then
                        ' Only the first row is read. If the procedure returns more rows they are
                        ' ignored, and result stays Nothing when there is no row at all.
                        result = New Groups()
                        ' CType of a DBNull column throws InvalidCastException. A single null in
                        ' any of the columns read below sends the call to the Catch, and the
                        ' caller gets Nothing for the whole group.
                        result.IDGroups = CType(dr("IDGroups"), Integer)
                        result.CreatedByUsersID = CType(dr("CreatedByUsersID"), Integer)
                        result.iName = CType(dr("iName"), String)
                        result.Title = CType(dr("Title"), String)
                        result.imgName = CType(dr("imgName"), String)
                        result.Description = CType(dr("Description"), String)
                        result.Release = CType(dr("Release"), Integer)
                        ' LastUpdated is read back here, but SaveGroups never sends it; AddGroups
                        ' and UpdateGroups stamp their own value.
                        result.LastUpdated = CType(dr("LastUpdated"), Date)
                        result.GroupSection = CType(dr("GroupSection"), Integer)
                        result.GroupType = CType(dr("GroupType"), Integer)
                        result.GroupItemID = CType(dr("GroupItemID"), Integer)
                        result.gIcon = CType(dr("gIcon"), String)
                        ' Bit columns arrive as Boolean, so CType here only unboxes. The
                        ' Math.Abs(CInt()) conversion used by the Add and Update methods is needed
                        ' only on the way into the database.
                        result.GroupElements = CType(dr("GroupElements"), Boolean)
                        result.Sort = CType(dr("Sort"), Integer)
                        result.AuthorizedViewRoles = CType(dr("AuthorizedViewRoles"), String)
                        result.ShowTitle = CType(dr("ShowTitle"), Boolean)
                        result.ShowDesc = CType(dr("ShowDesc"), Boolean)
                        result.DescField = CType(dr("DescField"), String)
                        result.NameField = CType(dr("NameField"), String)
                        result.NameWidth = CType(dr("NameWidth"), Integer)
                        result.DescWidth = CType(dr("DescWidth"), Integer)
                        result.PortalID = CType(dr("PortalID"), Integer)
                        result.numElements = CType(dr("numElements"), Integer)
                        result.ShowPaging = CType(dr("ShowPaging"), Boolean)
                        result.cssHighlight = CType(dr("cssHighlight"), String)
                        result.AltColor1 = CType(dr("AltColor1"), String)
                        result.AltColor2 = CType(dr("AltColor2"), String)
                        result.cssName = CType(dr("cssName"), String)
                        result.cssDesc = CType(dr("cssDesc"), String)
                        result.cssImage = CType(dr("cssImage"), String)
                        result.cellPadding = CType(dr("cellPadding"), Integer)
                        result.cellSpacing = CType(dr("cellSpacing"), Integer)
                        result.ShowHeader = CType(dr("ShowHeader"), Boolean)
                        result.AutoActivate = CType(dr("AutoActivate"), Boolean)
                        result.ShowImage = CType(dr("ShowImage"), Boolean)
                    End If
                End If
                Finally
                ' The Finally runs before the outer Catch, so the reader and its connection are
                ' closed even when one of the column casts above throws.
                If Not dr Is Nothing Then dr.Close()
                End Try
            Catch myException As Exception
                ' Clears an object that may have been only partly filled when a cast failed, so a
                ' failure is never returned as a half-populated group.
                result = Nothing
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
            End Try
            Return result
        End Function

        ''' <summary>
        ''' DataSet form of the same lgk_GetSingleGroups query. Fill names the first result table
        ''' Table, so callers read ds.Tables(0). On a caught error the fallback DataSet comes back,
        ''' and its table has no rows.
        ''' </summary>
        Public Function GetSingleGroupsDS(ByVal IDGroups As Integer) As DataSet
            Try
                ' Create a new SqlConnection and SqlDataAdapter object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlDataAdapter("lgk_GetSingleGroups", myConnection)
                ' Mark the command as a stored procedure
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroups As New SqlParameter("@IDGroups", SqlDbType.Int, 4)
                parameterIDGroups.Value = IDGroups
                myCommand.SelectCommand.Parameters.Add(parameterIDGroups)
                ' Execute the query
                Dim result As New DataSet()
                ' Fill opens the closed connection itself for the duration of the query, which is
                ' why this method has no Open call before it.
                myCommand.Fill(result)
                myConnection.Close()
                Return result
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                ' The fallback table has no columns and no rows. Callers can still index Tables(0)
                ' without a bounds error, but any lookup of a named column on it fails.
                Dim dsNull As New DataSet()
                dsNull.Tables.Add(New DataTable("blank"))
                Return dsNull
            End Try
        End Function

        ''' <summary>
        ''' Chooses between insert and update by IDGroups: zero or negative means the object has not
        ''' been stored yet. It returns the group's ID on success and 0 on any failure, and
        ''' SaveAllGroups counts successes by testing for a value above zero. A Nothing argument
        ''' returns 0 before any database work. The object's LastUpdated is not passed on.
        ''' </summary>
        Public Function SaveGroups(ByRef objGroups As Groups) As Integer
            Dim result As Integer = 0
            If objGroups Is Nothing Then Return result
            Try
                ' Determine if we are doing an INSERT or UPDATE.
                ' If the ID parameter is 0 then we are doing an INSERT, otherwise
                ' we should be doing an UPDATE.
                If objGroups.IDGroups <= 0 Then
                    ' Add the Groups Table.  Store the return of the SPROC
                    ' in the return value.
                    result = AddGroups( _
                        objGroups.CreatedByUsersID, _
                        objGroups.iName, _
                        objGroups.Title, _
                        objGroups.imgName, _
                        objGroups.Description, _
                        objGroups.Release, _
                        objGroups.GroupSection, _
                        objGroups.GroupType, _
                        objGroups.GroupItemID, _
                        objGroups.gIcon, _
                        objGroups.GroupElements, _
                        objGroups.Sort, _
                        objGroups.AuthorizedViewRoles, _
                        objGroups.ShowTitle, _
                        objGroups.ShowDesc, _
                        objGroups.DescField, _
                        objGroups.NameField, _
                        objGroups.NameWidth, _
                        objGroups.DescWidth, _
                        objGroups.PortalID, _
                        objGroups.numElements, _
                        objGroups.ShowPaging, _
                        objGroups.cssHighlight, _
                        objGroups.AltColor1, _
                        objGroups.AltColor2, _
                        objGroups.cssName, _
                        objGroups.cssDesc, _
                        objGroups.cssImage, _
                        objGroups.cellPadding, _
                        objGroups.cellSpacing, _
                        objGroups.ShowHeader, _
                        objGroups.AutoActivate, _
                        objGroups.ShowImage)
                    ' Writes the new ID back into the caller's object, so saving the same object
                    ' again takes the update branch. If AddGroups failed it returned 0, so the
                    ' object keeps an ID of 0 and the next save tries an insert again.
                    objGroups.IDGroups = result
                Else
                    ' Update the Groups Table
                    If UpdateGroups( _
                        objGroups.IDGroups, _
                        objGroups.CreatedByUsersID, _
                        objGroups.iName, _
                        objGroups.Title, _
                        objGroups.imgName, _
                        objGroups.Description, _
                        objGroups.Release, _
                        objGroups.GroupSection, _
                        objGroups.GroupType, _
                        objGroups.GroupItemID, _
                        objGroups.gIcon, _
                        objGroups.GroupElements, _
                        objGroups.Sort, _
                        objGroups.AuthorizedViewRoles, _
                        objGroups.ShowTitle, _
                        objGroups.ShowDesc, _
                        objGroups.DescField, _
                        objGroups.NameField, _
                        objGroups.NameWidth, _
                        objGroups.DescWidth, _
                        objGroups.PortalID, _
                        objGroups.numElements, _
                        objGroups.ShowPaging, _
                        objGroups.cssHighlight, _
                        objGroups.AltColor1, _
                        objGroups.AltColor2, _
                        objGroups.cssName, _
                        objGroups.cssDesc, _
                        objGroups.cssImage, _
                        objGroups.cellPadding, _
                        objGroups.cellSpacing, _
                        objGroups.ShowHeader, _
                        objGroups.AutoActivate, _
                        objGroups.ShowImage) _
                  Then result = objGroups.IDGroups
                End If
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                result = 0
            End Try
            Return result
        End Function

        ' Get all the Groupss based on the PortalID
        Public Function GetGroupsOBJ(Optional ByVal PortalID As Integer = -1) As Groups()
            ' Turns each row of GetGroupsDS into a Groups object, in the row order of the
            ' DataView. An empty result and a failure both give Nothing, never a zero-length
            ' array, so callers must test for Nothing before looping. The error fallback of
            ' GetGroupsDS has no rows, so a failed query also ends in the Nothing branch instead
            ' of raising here.
            Try
                ' Return the DataSet of Groupss
                Dim ds As DataSet = GetGroupsDS(PortalID)
                ' Tables(0) is the first result set of lgk_GetGroups. The DataView has no sort or
                ' filter set, so it enumerates the rows in the order the procedure returned them.
                Dim dv As DataView = New DataView(ds.Tables(0))
                Dim dvr As DataRowView
                ' Loop through the DataView building and array of Groupss.
                ' Then finally return the array
                If dv.Count > 0 Then
                    ' arr is sized from the row count before the loop, and i moves through it in
                    ' step with the enumeration, so each index matches its row. Example: 4 rows
                    ' fill arr(0) through arr(3).
                    Dim arr(dv.Count - 1) As Groups
                    Dim i As Integer = 0
                    For Each dvr In dv
                        ' Constructor arguments are positional, so these column reads must stay in
                        ' exactly the order of the Groups constructor's parameters. A DBNull in
                        ' any listed column makes its CType throw, and the whole array is lost to
                        ' the Catch.
                        arr(i) = New Groups( _
                              CType(dvr("IDGroups"), Integer), _
                              CType(dvr("CreatedByUsersID"), Integer), _
                              CType(dvr("iName"), String), _
                              CType(dvr("Title"), String), _
                              CType(dvr("imgName"), String), _
                              CType(dvr("Description"), String), _
                              CType(dvr("Release"), Integer), _
                              CType(dvr("LastUpdated"), Date), _
                              CType(dvr("GroupSection"), Integer), _
                              CType(dvr("GroupType"), Integer), _
                              CType(dvr("GroupItemID"), Integer), _
                              CType(dvr("gIcon"), String), _
                              CType(dvr("GroupElements"), Boolean), _
                              CType(dvr("Sort"), Integer), _
                              CType(dvr("AuthorizedViewRoles"), String), _
                              CType(dvr("ShowTitle"), Boolean), _
                              CType(dvr("ShowDesc"), Boolean), _
                              CType(dvr("DescField"), String), _
                              CType(dvr("NameField"), String), _
                              CType(dvr("NameWidth"), Integer), _
                              CType(dvr("DescWidth"), Integer), _
                              CType(dvr("PortalID"), Integer), _
                              CType(dvr("numElements"), Integer), _
                              CType(dvr("ShowPaging"), Boolean), _
                              CType(dvr("cssHighlight"), String), _
                              CType(dvr("AltColor1"), String), _
                              CType(dvr("AltColor2"), String), _
                              CType(dvr("cssName"), String), _
                              CType(dvr("cssDesc"), String), _
                              CType(dvr("cssImage"), String), _
                              CType(dvr("cellPadding"), Integer), _
                              CType(dvr("cellSpacing"), Integer), _
                              CType(dvr("ShowHeader"), Boolean), _
                              CType(dvr("AutoActivate"), Boolean), _
                              CType(dvr("ShowImage"), Boolean))
                        i += 1
                    Next
                    Return arr
                Else
                    ' Zero rows return Nothing rather than an empty array; callers that loop over
                    ' the result must check for Nothing first.
                    Return Nothing
                End If
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Return Nothing
            End Try
        End Function

        Public Function AddGroupsShort( _
             ByVal CreatedByUserID As Integer, _
             ByVal iName As String, _
             ByVal Title As String, _
             ByVal Release As Integer, _
             ByVal GroupSection As Integer, _
             ByVal GroupType As Integer, _
             ByVal GroupItemID As Integer, _
             ByVal AuthorizedViewRoles As String, _
             ByVal PortalID As Integer) As Integer

            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_AddGroupsShort", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroups As New SqlParameter("@IDGroups", SqlDbType.Int, 4)
                ' @IDGroups comes first and is output only; the procedure writes the new row's ID
                ' into it, and the Return below reads it after execution.
                parameterIDGroups.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parameterIDGroups)
                ' The argument CreatedByUserID feeds the parameter named @CreatedByUsersID, the
                ' same name AddGroups sends.
                Dim parameterCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                parameterCreatedByUsersID.Value = CreatedByUserID
                myCommand.Parameters.Add(parameterCreatedByUsersID)
                Dim parameteriName As New SqlParameter("@iName", SqlDbType.NVarChar, 100)
                parameteriName.Value = iName
                myCommand.Parameters.Add(parameteriName)
                Dim parameterTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 200)
                parameterTitle.Value = Title
                myCommand.Parameters.Add(parameterTitle)
                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Value = Release
                myCommand.Parameters.Add(parameterRelease)
                Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Now keeps the time of day, so two inserts on the same date store different
                ' LastUpdated values.
                parameterLastUpdated.Value = Now
                myCommand.Parameters.Add(parameterLastUpdated)
                Dim parameterGroupSection As New SqlParameter("@GroupSection", SqlDbType.Int, 4)
                parameterGroupSection.Value = GroupSection
                myCommand.Parameters.Add(parameterGroupSection)
                Dim parameterGroupType As New SqlParameter("@GroupType", SqlDbType.Int, 4)
                parameterGroupType.Value = GroupType
                myCommand.Parameters.Add(parameterGroupType)
                Dim parameterGroupItemID As New SqlParameter("@GroupItemID", SqlDbType.Int, 4)
                parameterGroupItemID.Value = GroupItemID
                myCommand.Parameters.Add(parameterGroupItemID)
                Dim parameterAuthorizedViewRoles As New SqlParameter("@AuthorizedViewRoles", SqlDbType.NVarChar, 500)
                parameterAuthorizedViewRoles.Value = AuthorizedViewRoles
                myCommand.Parameters.Add(parameterAuthorizedViewRoles)
                Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                parameterPortalID.Value = PortalID
                myCommand.Parameters.Add(parameterPortalID)
                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
                ' If the procedure leaves the output null, CType of DBNull throws and the Catch
                ' returns 0, the same value as any other failure.
                Return CType(parameterIDGroups.Value, Integer)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Return 0
            End Try
        End Function

        ' Add an new Groups. Takes the same arguments
        ' as the properties on the Groups Class defined in the Transport layer.
        ' Returns the ID for this new Groups.  This ID is the unique
        ' identifier which can be accessed at the IDGroups property
        ' on the Groups class.
        Public Function AddGroups( _
            ByVal CreatedByUsersID As Integer, _
            ByVal iName As String, _
            ByVal Title As String, _
            ByVal imgName As String, _
            ByVal Description As String, _
            ByVal Release As Integer, _
            ByVal GroupSection As Integer, _
            ByVal GroupType As Integer, _
            ByVal GroupItemID As Integer, _
            ByVal gIcon As String, _
            ByVal GroupElements As Boolean, _
            ByVal Sort As Integer, _
            ByVal AuthorizedViewRoles As String, _
            ByVal ShowTitle As Boolean, _
            ByVal ShowDesc As Boolean, _
            ByVal DescField As String, _
            ByVal NameField As String, _
            ByVal NameWidth As Integer, _
            ByVal DescWidth As Integer, _
            ByVal PortalID As Integer, _
            ByVal numElements As Integer, _
            ByVal ShowPaging As Boolean, _
            ByVal cssHighlight As String, _
            ByVal AltColor1 As String, _
            ByVal AltColor2 As String, _
            ByVal cssName As String, _
            ByVal cssDesc As String, _
            ByVal cssImage As String, _
            ByVal cellPadding As Integer, _
            ByVal cellSpacing As Integer, _
            ByVal ShowHeader As Boolean, _
            ByVal AutoActivate As Boolean, _
            ByVal ShowImage As Boolean) As Integer
            ' Each argument becomes one input parameter of lgk_AddGroups, and @IDGroups is the
            ' only output. LastUpdated is not an argument; the method supplies Date.Today itself.
            ' The NVarChar widths are 100 for iName, 200 for Title, 400 for imgName and gIcon,
            ' 1000 for Description, 500 for AuthorizedViewRoles, 150 for the field names and 50
            ' for the css and colour values.
            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_AddGroups", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroups As New SqlParameter("@IDGroups", SqlDbType.Int, 4)
                parameterIDGroups.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parameterIDGroups)
                Dim parameterCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                parameterCreatedByUsersID.Value = CreatedByUsersID
                myCommand.Parameters.Add(parameterCreatedByUsersID)
                Dim parameteriName As New SqlParameter("@iName", SqlDbType.NVarChar, 100)
                ' A Nothing string is not the same as DBNull.Value. SqlClient does not send an
                ' input parameter whose Value is Nothing, so the procedure sees that parameter as
                ' not supplied. The same holds for every string argument below.
                parameteriName.Value = iName
                myCommand.Parameters.Add(parameteriName)
                Dim parameterTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 200)
                parameterTitle.Value = Title
                myCommand.Parameters.Add(parameterTitle)
                Dim parameterimgName As New SqlParameter("@imgName", SqlDbType.NVarChar, 400)
                parameterimgName.Value = imgName
                myCommand.Parameters.Add(parameterimgName)
                Dim parameterDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 1000)
                parameterDescription.Value = Description
                myCommand.Parameters.Add(parameterDescription)
                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Value = Release
                myCommand.Parameters.Add(parameterRelease)
                Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Date.Today drops the time of day, so every insert or update on the same date
                ' stores the same LastUpdated value, midnight of that day.
                parameterLastUpdated.Value = Date.Today
                myCommand.Parameters.Add(parameterLastUpdated)
                Dim parameterGroupSection As New SqlParameter("@GroupSection", SqlDbType.Int, 4)
                parameterGroupSection.Value = GroupSection
                myCommand.Parameters.Add(parameterGroupSection)
                Dim parameterGroupType As New SqlParameter("@GroupType", SqlDbType.Int, 4)
                parameterGroupType.Value = GroupType
                myCommand.Parameters.Add(parameterGroupType)
                Dim parameterGroupItemID As New SqlParameter("@GroupItemID", SqlDbType.Int, 4)
                parameterGroupItemID.Value = GroupItemID
                myCommand.Parameters.Add(parameterGroupItemID)
                Dim parametergIcon As New SqlParameter("@gIcon", SqlDbType.NVarChar, 400)
                parametergIcon.Value = gIcon
                myCommand.Parameters.Add(parametergIcon)
                Dim parameterGroupElements As New SqlParameter("@GroupElements", SqlDbType.Bit, 1)
                ' CInt turns True into -1 in VB, so Math.Abs is needed to send 1 to the Bit
                ' parameter: True gives -1 and then 1, and False gives 0 and stays 0. Every
                ' Boolean flag below goes through the same conversion.
                parameterGroupElements.Value = Math.Abs(CInt(GroupElements))
                myCommand.Parameters.Add(parameterGroupElements)
                Dim parameterSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
                parameterSort.Value = Sort
                myCommand.Parameters.Add(parameterSort)
                Dim parameterAuthorizedViewRoles As New SqlParameter("@AuthorizedViewRoles", SqlDbType.NVarChar, 500)
                parameterAuthorizedViewRoles.Value = AuthorizedViewRoles
                myCommand.Parameters.Add(parameterAuthorizedViewRoles)
                Dim parameterShowTitle As New SqlParameter("@ShowTitle", SqlDbType.Bit, 1)
                parameterShowTitle.Value = Math.Abs(CInt(ShowTitle))
                myCommand.Parameters.Add(parameterShowTitle)
                Dim parameterShowDesc As New SqlParameter("@ShowDesc", SqlDbType.Bit, 1)
                parameterShowDesc.Value = Math.Abs(CInt(ShowDesc))
                myCommand.Parameters.Add(parameterShowDesc)
                Dim parameterDescField As New SqlParameter("@DescField", SqlDbType.NVarChar, 150)
                parameterDescField.Value = DescField
                myCommand.Parameters.Add(parameterDescField)
                Dim parameterNameField As New SqlParameter("@NameField", SqlDbType.NVarChar, 150)
                parameterNameField.Value = NameField
                myCommand.Parameters.Add(parameterNameField)
                Dim parameterNameWidth As New SqlParameter("@NameWidth", SqlDbType.Int, 4)
                parameterNameWidth.Value = NameWidth
                myCommand.Parameters.Add(parameterNameWidth)
                Dim parameterDescWidth As New SqlParameter("@DescWidth", SqlDbType.Int, 4)
                parameterDescWidth.Value = DescWidth
                myCommand.Parameters.Add(parameterDescWidth)
                Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                parameterPortalID.Value = PortalID
                myCommand.Parameters.Add(parameterPortalID)
                Dim parameternumElements As New SqlParameter("@numElements", SqlDbType.Int, 4)
                parameternumElements.Value = numElements
                myCommand.Parameters.Add(parameternumElements)
                Dim parameterShowPaging As New SqlParameter("@ShowPaging", SqlDbType.Bit, 1)
                parameterShowPaging.Value = Math.Abs(CInt(ShowPaging))
                myCommand.Parameters.Add(parameterShowPaging)
                Dim parametercssHighlight As New SqlParameter("@cssHighlight", SqlDbType.NVarChar, 50)
                parametercssHighlight.Value = cssHighlight
                myCommand.Parameters.Add(parametercssHighlight)
                Dim parameterAltColor1 As New SqlParameter("@AltColor1", SqlDbType.NVarChar, 50)
                parameterAltColor1.Value = AltColor1
                myCommand.Parameters.Add(parameterAltColor1)
                Dim parameterAltColor2 As New SqlParameter("@AltColor2", SqlDbType.NVarChar, 50)
                parameterAltColor2.Value = AltColor2
                myCommand.Parameters.Add(parameterAltColor2)
                Dim parametercssName As New SqlParameter("@cssName", SqlDbType.NVarChar, 50)
                parametercssName.Value = cssName
                myCommand.Parameters.Add(parametercssName)
                Dim parametercssDesc As New SqlParameter("@cssDesc", SqlDbType.NVarChar, 50)
                parametercssDesc.Value = cssDesc
                myCommand.Parameters.Add(parametercssDesc)
                Dim parametercssImage As New SqlParameter("@cssImage", SqlDbType.NVarChar, 50)
                parametercssImage.Value = cssImage
                myCommand.Parameters.Add(parametercssImage)
                Dim parametercellPadding As New SqlParameter("@cellPadding", SqlDbType.Int, 4)
                parametercellPadding.Value = cellPadding
                myCommand.Parameters.Add(parametercellPadding)
                Dim parametercellSpacing As New SqlParameter("@cellSpacing", SqlDbType.Int, 4)
                parametercellSpacing.Value = cellSpacing
                myCommand.Parameters.Add(parametercellSpacing)
                Dim parameterShowHeader As New SqlParameter("@ShowHeader", SqlDbType.Bit, 1)
                parameterShowHeader.Value = Math.Abs(CInt(ShowHeader))
                myCommand.Parameters.Add(parameterShowHeader)
                Dim parameterAutoActivate As New SqlParameter("@AutoActivate", SqlDbType.Bit, 1)
                parameterAutoActivate.Value = Math.Abs(CInt(AutoActivate))
                myCommand.Parameters.Add(parameterAutoActivate)
                Dim parameterShowImage As New SqlParameter("@ShowImage", SqlDbType.Bit, 1)
                parameterShowImage.Value = Math.Abs(CInt(ShowImage))
                myCommand.Parameters.Add(parameterShowImage)
                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
                ' The new ID comes from the output parameter, not from a result set, so the
                ' procedure has to assign @IDGroups for this to return a number; a null output
                ' ends in the Catch.
                Return CType( _
                    parameterIDGroups.Value, Integer)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Return 0
            End Try
        End Function

        ' Update the Groups.
        Public Function UpdateGroups( _
            ByVal IDGroups As Integer, _
            ByVal CreatedByUsersID As Integer, _
            ByVal iName As String, _
            ByVal Title As String, _
            ByVal imgName As String, _
            ByVal Description As String, _
            ByVal Release As Integer, _
            ByVal GroupSection As Integer, _
            ByVal GroupType As Integer, _
            ByVal GroupItemID As Integer, _
            ByVal gIcon As String, _
            ByVal GroupElements As Boolean, _
            ByVal Sort As Integer, _
            ByVal AuthorizedViewRoles As String, _
            ByVal ShowTitle As Boolean, _
            ByVal ShowDesc As Boolean, _
            ByVal DescField As String, _
            ByVal NameField As String, _
            ByVal NameWidth As Integer, _
            ByVal DescWidth As Integer, _
            ByVal PortalID As Integer, _
            ByVal numElements As Integer, _
            ByVal ShowPaging As Boolean, _
            ByVal cssHighlight As String, _
            ByVal AltColor1 As String, _
            ByVal AltColor2 As String, _
            ByVal cssName As String, _
            ByVal cssDesc As String, _
            ByVal cssImage As String, _
            ByVal cellPadding As Integer, _
            ByVal cellSpacing As Integer, _
            ByVal ShowHeader As Boolean, _
            ByVal AutoActivate As Boolean, _
            ByVal ShowImage As Boolean) As Boolean
            ' Sends every Groups field for the row named by IDGroups, overwriting all of them, and
            ' stamps LastUpdated with Date.Today. It returns True unless an exception is caught.
            ' The affected row count is not examined, so an ID that matches nothing still yields
            ' True. SaveGroups uses this Boolean to decide whether to return the ID or 0.
            Dim result As Boolean = True
            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_UpdateGroups", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroups As New SqlParameter("@IDGroups", SqlDbType.Int, 4)
                ' Here @IDGroups is an input that selects the row to change, whereas in AddGroups
                ' the same name is the output that receives the new ID.
                parameterIDGroups.Value = IDGroups
                myCommand.Parameters.Add(parameterIDGroups)
                Dim parameterCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                parameterCreatedByUsersID.Value = CreatedByUsersID
                myCommand.Parameters.Add(parameterCreatedByUsersID)
                Dim parameteriName As New SqlParameter("@iName", SqlDbType.NVarChar, 100)
                parameteriName.Value = iName
                myCommand.Parameters.Add(parameteriName)
                Dim parameterTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 200)
                parameterTitle.Value = Title
                myCommand.Parameters.Add(parameterTitle)
                Dim parameterimgName As New SqlParameter("@imgName", SqlDbType.NVarChar, 400)
                parameterimgName.Value = imgName
                myCommand.Parameters.Add(parameterimgName)
                Dim parameterDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 1000)
                parameterDescription.Value = Description
                myCommand.Parameters.Add(parameterDescription)
                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Value = Release
                myCommand.Parameters.Add(parameterRelease)
                Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Every update resets LastUpdated to today's date, whatever value the caller's
                ' object holds.
                parameterLastUpdated.Value = Date.Today
                myCommand.Parameters.Add(parameterLastUpdated)
                Dim parameterGroupSection As New SqlParameter("@GroupSection", SqlDbType.Int, 4)
                parameterGroupSection.Value = GroupSection
                myCommand.Parameters.Add(parameterGroupSection)
                Dim parameterGroupType As New SqlParameter("@GroupType", SqlDbType.Int, 4)
                parameterGroupType.Value = GroupType
                myCommand.Parameters.Add(parameterGroupType)
                Dim parameterGroupItemID As New SqlParameter("@GroupItemID", SqlDbType.Int, 4)
                parameterGroupItemID.Value = GroupItemID
                myCommand.Parameters.Add(parameterGroupItemID)
                Dim parametergIcon As New SqlParameter("@gIcon", SqlDbType.NVarChar, 400)
                parametergIcon.Value = gIcon
                myCommand.Parameters.Add(parametergIcon)
                Dim parameterGroupElements As New SqlParameter("@GroupElements", SqlDbType.Bit, 1)
                parameterGroupElements.Value = Math.Abs(CInt(GroupElements))
                myCommand.Parameters.Add(parameterGroupElements)
                Dim parameterSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
                parameterSort.Value = Sort
                myCommand.Parameters.Add(parameterSort)
                Dim parameterAuthorizedViewRoles As New SqlParameter("@AuthorizedViewRoles", SqlDbType.NVarChar, 500)
                parameterAuthorizedViewRoles.Value = AuthorizedViewRoles
                myCommand.Parameters.Add(parameterAuthorizedViewRoles)
                Dim parameterShowTitle As New SqlParameter("@ShowTitle", SqlDbType.Bit, 1)
                parameterShowTitle.Value = Math.Abs(CInt(ShowTitle))
                myCommand.Parameters.Add(parameterShowTitle)
                Dim parameterShowDesc As New SqlParameter("@ShowDesc", SqlDbType.Bit, 1)
                parameterShowDesc.Value = Math.Abs(CInt(ShowDesc))
                myCommand.Parameters.Add(parameterShowDesc)
                Dim parameterDescField As New SqlParameter("@DescField", SqlDbType.NVarChar, 150)
                parameterDescField.Value = DescField
                myCommand.Parameters.Add(parameterDescField)
                Dim parameterNameField As New SqlParameter("@NameField", SqlDbType.NVarChar, 150)
                parameterNameField.Value = NameField
                myCommand.Parameters.Add(parameterNameField)
                Dim parameterNameWidth As New SqlParameter("@NameWidth", SqlDbType.Int, 4)
                parameterNameWidth.Value = NameWidth
                myCommand.Parameters.Add(parameterNameWidth)
                Dim parameterDescWidth As New SqlParameter("@DescWidth", SqlDbType.Int, 4)
                parameterDescWidth.Value = DescWidth
                myCommand.Parameters.Add(parameterDescWidth)
                Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                parameterPortalID.Value = PortalID
                myCommand.Parameters.Add(parameterPortalID)
                Dim parameternumElements As New SqlParameter("@numElements", SqlDbType.Int, 4)
                parameternumElements.Value = numElements
                myCommand.Parameters.Add(parameternumElements)
                Dim parameterShowPaging As New SqlParameter("@ShowPaging", SqlDbType.Bit, 1)
                parameterShowPaging.Value = Math.Abs(CInt(ShowPaging))
                myCommand.Parameters.Add(parameterShowPaging)
                Dim parametercssHighlight As New SqlParameter("@cssHighlight", SqlDbType.NVarChar, 50)
                parametercssHighlight.Value = cssHighlight
                myCommand.Parameters.Add(parametercssHighlight)
                Dim parameterAltColor1 As New SqlParameter("@AltColor1", SqlDbType.NVarChar, 50)
                parameterAltColor1.Value = AltColor1
                myCommand.Parameters.Add(parameterAltColor1)
                Dim parameterAltColor2 As New SqlParameter("@AltColor2", SqlDbType.NVarChar, 50)
                parameterAltColor2.Value = AltColor2
                myCommand.Parameters.Add(parameterAltColor2)
                Dim parametercssName As New SqlParameter("@cssName", SqlDbType.NVarChar, 50)
                parametercssName.Value = cssName
                myCommand.Parameters.Add(parametercssName)
                Dim parametercssDesc As New SqlParameter("@cssDesc", SqlDbType.NVarChar, 50)
                parametercssDesc.Value = cssDesc
                myCommand.Parameters.Add(parametercssDesc)
                Dim parametercssImage As New SqlParameter("@cssImage", SqlDbType.NVarChar, 50)
                parametercssImage.Value = cssImage
                myCommand.Parameters.Add(parametercssImage)
                Dim parametercellPadding As New SqlParameter("@cellPadding", SqlDbType.Int, 4)
                parametercellPadding.Value = cellPadding
                myCommand.Parameters.Add(parametercellPadding)
                Dim parametercellSpacing As New SqlParameter("@cellSpacing", SqlDbType.Int, 4)
                parametercellSpacing.Value = cellSpacing
                myCommand.Parameters.Add(parametercellSpacing)
                Dim parameterShowHeader As New SqlParameter("@ShowHeader", SqlDbType.Bit, 1)
                parameterShowHeader.Value = Math.Abs(CInt(ShowHeader))
                myCommand.Parameters.Add(parameterShowHeader)
                Dim parameterAutoActivate As New SqlParameter("@AutoActivate", SqlDbType.Bit, 1)
                parameterAutoActivate.Value = Math.Abs(CInt(AutoActivate))
                myCommand.Parameters.Add(parameterAutoActivate)
                Dim parameterShowImage As New SqlParameter("@ShowImage", SqlDbType.Bit, 1)
                parameterShowImage.Value = Math.Abs(CInt(ShowImage))
                myCommand.Parameters.Add(parameterShowImage)
                ' Execute the command
                myConnection.Open()
                ' As in the other update and delete members, the result of the helper is not used;
                ' only an exception in this Try makes the method return False.
                ExecuteNonQueryAndClose(myCommand)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                result = False
            End Try
            Return result
        End Function

        ' Flips the Release on the Groups
        ' Returns the new Release value, or 0 if there was an error.
        Public Function FlipGroupsRelease(ByVal IDGroups As Integer) As Integer
            ' The new Release value is worked out entirely by lgk_FlipGroupsRelease from the
            ' stored one; this method only reads @Release back. A null output makes CType throw,
            ' and the Catch returns 0.
            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_FlipGroupsRelease", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroups As New SqlParameter("@IDGroups", SqlDbType.Int, 4)
                parameterIDGroups.Value = IDGroups
                myCommand.Parameters.Add(parameterIDGroups)
                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                ' @Release is output only; the caller's current value is not sent, so the
                ' procedure works from what is stored for the group.
                parameterRelease.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parameterRelease)
                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
                Return CType(parameterRelease.Value, Integer)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Return 0
            End Try
        End Function

        ' Copies the Groups
        ' Returns the ID of the copy, or 0 if there was an error.
        Public Function CopyGroups(ByVal IDGroups As Integer) As Integer
            ' Duplicates one group through lgk_CopyGroups. What is copied along with it, such as
            ' its links, is decided by the procedure. The copy's ID comes back in a separate
            ' output, and a null output or any error ends in the Catch with 0.
            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_CopyGroups", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroups As New SqlParameter("@IDGroups", SqlDbType.Int, 4)
                parameterIDGroups.Value = IDGroups
                myCommand.Parameters.Add(parameterIDGroups)
                ' The output has its own name, @New_IDGroups, so the source ID (input) and the
                ' copy's ID (output) travel side by side on one command.
                Dim parameter_IDGroups As New SqlParameter("@New_IDGroups", SqlDbType.Int, 4)
                parameter_IDGroups.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parameter_IDGroups)
                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
                Return CType(parameter_IDGroups.Value, Integer)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Updates only the eleven fields it receives through lgk_UpdateGroupsShort. Other columns,
        ''' LastUpdated among them, are not sent from here. It returns True when the Try completes
        ''' and False from the Catch.
        ''' </summary>
        Public Function UpdateGroupsShort( _
           ByVal IDGroups As Integer, _
           ByVal CreatedByUserID As Integer, _
           ByVal iName As String, _
           ByVal Title As String, _
           ByVal imgName As String, _
           ByVal Release As Integer, _
           ByVal GroupSection As Integer, _
           ByVal GroupType As Integer, _
           ByVal GroupItemID As Integer, _
           ByVal gIcon As String, _
           ByVal AuthorizedViewRoles As String) As Boolean


            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_UpdateGroupsShort", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroups As New SqlParameter("@IDGroups", SqlDbType.Int, 4)
                parameterIDGroups.Value = IDGroups
                myCommand.Parameters.Add(parameterIDGroups)
                ' The creator goes out as @CreatedByUserID, not the @CreatedByUsersID name the Add
                ' methods use. Procedure parameters are matched by name, so this spelling is the
                ' one lgk_UpdateGroupsShort receives.
                Dim parameterCreatedByUsersID As New SqlParameter("@CreatedByUserID", SqlDbType.Int, 4)
                parameterCreatedByUsersID.Value = CreatedByUserID
                myCommand.Parameters.Add(parameterCreatedByUsersID)
                Dim parameteriName As New SqlParameter("@iName", SqlDbType.NVarChar, 100)
                parameteriName.Value = iName
                myCommand.Parameters.Add(parameteriName)
                Dim parameterTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 200)
                parameterTitle.Value = Title
                myCommand.Parameters.Add(parameterTitle)
                Dim parameterimgName As New SqlParameter("@imgName", SqlDbType.NVarChar, 400)
                parameterimgName.Value = imgName
                myCommand.Parameters.Add(parameterimgName)
                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Value = Release
                myCommand.Parameters.Add(parameterRelease)
                Dim parameterGroupSection As New SqlParameter("@GroupSection", SqlDbType.Int, 4)
                parameterGroupSection.Value = GroupSection
                myCommand.Parameters.Add(parameterGroupSection)
                Dim parameterGroupType As New SqlParameter("@GroupType", SqlDbType.Int, 4)
                parameterGroupType.Value = GroupType
                myCommand.Parameters.Add(parameterGroupType)
                Dim parameterGroupItemID As New SqlParameter("@GroupItemID", SqlDbType.Int, 4)
                parameterGroupItemID.Value = GroupItemID
                myCommand.Parameters.Add(parameterGroupItemID)
                Dim parametergIcon As New SqlParameter("@gIcon", SqlDbType.NVarChar, 400)
                parametergIcon.Value = gIcon
                myCommand.Parameters.Add(parametergIcon)
                Dim parameterAuthorizedViewRoles As New SqlParameter("@AuthorizedViewRoles", SqlDbType.NVarChar, 256)
                parameterAuthorizedViewRoles.Value = AuthorizedViewRoles
                myCommand.Parameters.Add(parameterAuthorizedViewRoles)
                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Return False
            End Try
            ' Reached only when the Try completes; the Catch has already returned False on any
            ' error.
            Return True
        End Function

        ''' <summary>
        ''' Reader over the groups of one portal from lgk_GetGroups. PortalID defaults to -1 and is
        ''' sent unchanged, so what -1 selects is up to the procedure. The connection opened here is
        ''' not closed by this method, so the caller must close the returned reader. Nothing comes
        ''' back when the Catch ran, so callers check before calling Read.
        ''' </summary>
        Public Function GetGroupsSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
            Try
                ' Create a new SqlConnection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_GetGroups", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                parameterPortalID.Value = PortalID
                myCommand.Parameters.Add(parameterPortalID)
                ' Execute the query, returning the DataReader
                myConnection.Open()
                ' The open reader goes back to the caller as it is; nothing in this method reads
                ' from it or closes it.
                Return ExecuteReaderOrClose(myCommand)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Return Nothing
            End Try
        End Function

        ' Get all the Groupss based on the PortalID
        Public Function GetGroupsDS(Optional ByVal PortalID As Integer = -1) As DataSet
            ' Fills a DataSet from lgk_GetGroups for the given PortalID. GetGroupsOBJ builds its
            ' array from Tables(0) of this result.
            Try
                ' Create a new SqlConnection and SqlDataAdapter object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlDataAdapter("lgk_GetGroups", myConnection)
                ' Mark the command as a stored procedure
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                parameterPortalID.Value = PortalID
                myCommand.SelectCommand.Parameters.Add(parameterPortalID)
                ' Execute the query
                Dim result As New DataSet()
                myCommand.Fill(result)
                myConnection.Close()
                Return result
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                ' The fallback table has no rows, so a DataView over it has Count 0. That is how a
                ' failed query here becomes the Nothing branch of GetGroupsOBJ instead of an
                ' exception there.
                Dim dsNull As New DataSet()
                dsNull.Tables.Add(New DataTable("blank"))
                Return dsNull
            End Try
        End Function

#End Region

#Region "GroupTable - Single Record Returns"
        ' Return an SqlDataReader based on the primary key value.
        ' Returns the data relating to one record.  Returns a 
        ' DataReader object. 
        Public Function GetSingleGroups( _
            ByVal IDGroups As Integer) As SqlDataReader
            ' Reader form of the lgk_GetSingleGroups query that GetSingleGroupsOBJ and
            ' GetSingleGroupsDS also run. The caller closes the reader, and a Nothing return means
            ' the Catch ran.
            Try
                ' Create a new SqlConnection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_GetSingleGroups", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroups As New SqlParameter("@IDGroups", SqlDbType.Int, 4)
                parameterIDGroups.Value = IDGroups
                myCommand.Parameters.Add(parameterIDGroups)
                ' Execute the command
                myConnection.Open()
                Return ExecuteReaderOrClose(myCommand)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Return Nothing
            End Try
        End Function

#End Region

#Region "GroupLinkTable"

        Public Function GetGroupIDByGroupLink(ByVal IDGroupLink As Integer) As Integer
            Dim myConnection As New SqlConnection(mConnection)
            ' Create a new SqlCommand object
            Dim myCommand As New SqlCommand("lgk_GetGroupIDByGroupLink", myConnection)
            ' Mark the command as a stored procedure
            myCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameterIDGroupLink As New SqlParameter("@IDGroupLink", SqlDbType.Int, 4)
            parameterIDGroupLink.Value = IDGroupLink
            myCommand.Parameters.Add(parameterIDGroupLink)
            Dim parameterGroupID As New SqlParameter("@GroupID", SqlDbType.Int, 4)
            parameterGroupID.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterGroupID)
            ' Execute the command
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            Return CType(parameterGroupID.Value, Integer)
        End Function

        ''' <summary>
        ''' Deletes one link by its own ID. OK only turns False in the Catch, so an ID with no
        ''' matching link still reports True.
        ''' </summary>
        Public Function DeleteGroupLink(ByVal IDGroupLink As Integer) As Boolean
            Dim OK As Boolean = True
            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_DeleteGroupLink", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroupLink As New SqlParameter("@IDGroupLink", SqlDbType.Int, 4)
                parameterIDGroupLink.Value = IDGroupLink
                myCommand.Parameters.Add(parameterIDGroupLink)
                ' Execute the command
                myConnection.Open()
                ' Only an exception changes the outcome; the helper's return value, and with it
                ' the affected row count, is not read.
                ExecuteNonQueryAndClose(myCommand)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                OK = False
            End Try
            Return OK
        End Function

        ''' <summary>
        ''' Deletes links by the combination of parent GroupID, GroupType and GroupItemID instead of
        ''' by link ID, so the caller needs no prior lookup of IDGroupLink. How many rows the triple
        ''' matches depends on the data; the Boolean only says whether an exception was caught.
        ''' </summary>
        Public Function DeleteGroupLinkByID( _
            ByVal GroupID As Integer, _
            ByVal GroupType As Integer, _
            ByVal GroupItemID As Integer) As Boolean
            Dim OK As Boolean = True
            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_DeleteGroupLinkByID", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterGroupID As New SqlParameter("@GroupID", SqlDbType.Int, 4)
                parameterGroupID.Value = GroupID
                myCommand.Parameters.Add(parameterGroupID)
                Dim parameterGroupType As New SqlParameter("@GroupType", SqlDbType.Int, 4)
                parameterGroupType.Value = GroupType
                myCommand.Parameters.Add(parameterGroupType)
                Dim parameterGroupItemID As New SqlParameter("@GroupItemID", SqlDbType.Int, 4)
                parameterGroupItemID.Value = GroupItemID
                myCommand.Parameters.Add(parameterGroupItemID)
                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                OK = False
            End Try
            Return OK
        End Function

        ''' <summary>
        ''' Same contract as SaveAllGroups: -1 for a Nothing array, otherwise the number of links
        ''' SaveGroupLink stored with an ID above zero. Nothing elements and failed saves count as
        ''' zero and do not stop the loop.
        ''' </summary>
        Public Function SaveAllGroupLink(ByRef objGroupLink() As GroupLink) As Integer
            If objGroupLink Is Nothing Then Return -1
            Dim obj As GroupLink
            Dim numRows As Integer = 0
            Try
                For Each obj In objGroupLink
                    ' Inserted links get their new IDs written back into the array elements, so
                    ' the caller's array can be saved again as updates.
                    If SaveGroupLink(obj) > 0 Then numRows += 1
                Next
            Catch myException As Exception
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
            End Try
            Return numRows
        End Function

        ''' <summary>
        ''' Reads the first row of lgk_GetSingleGroupLink into a GroupLink object by setting each
        ''' property. Nothing comes back both when no row matches and when any step fails. A DBNull
        ''' in any column read below makes its CType throw and lands in the Catch.
        ''' </summary>
        Public Function GetSingleGroupLinkOBJ(ByVal IDGroupLink As Integer) As GroupLink
            Dim result As GroupLink
            Try
                Dim myConnection As New SqlConnection(mConnection)
                ' Create a new SqlCommand object
                Dim myCommand As New SqlCommand("lgk_GetSingleGroupLink", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroupLink As New SqlParameter("@IDGroupLink", SqlDbType.Int, 4)
                parameterIDGroupLink.Value = IDGroupLink
                myCommand.Parameters.Add(parameterIDGroupLink)
                ' Execute the command
                myConnection.Open()
                ' CloseConnection makes the dr.Close in the Finally also close the connection,
                ' including when a cast below throws.
                Dim dr As SqlDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
                Try
                ' If there are GroupLinks...
                If Not dr Is Nothing Then
                    ' Return the OBJ
                    If dr.Read() Then
                        ' result is created only after a row has been read, so an unknown ID
                        ' leaves it Nothing without raising anything.
                        result = New GroupLink()
                        result.IDGroupLink = CType(dr("IDGroupLink"), Integer)
                        result.GroupID = CType(dr("GroupID"), Integer)
                        result.GroupType = CType(dr("GroupType"), Integer)
                        result.GroupItemID = CType(dr("GroupItemID"), Integer)
                        result.Sort = CType(dr("Sort"), Integer)
                        result.Release = CType(dr("Release"), Integer)
                        result.LastUpdated = CType(dr("LastUpdated"), Date)
                        result.ShortTitle = CType(dr("ShortTitle"), String)
                        result.Description = CType(dr("Description"), String)
                        result.gIcon = CType(dr("gIcon"), String)
                        result.gURL = CType(dr("gURL"), String)
                        result.cssHighlight = CType(dr("cssHighlight"), String)
                        result.cssName = CType(dr("cssName"), String)
                        result.cssDesc = CType(dr("cssDesc"), String)
                        result.cssImage = CType(dr("cssImage"), String)
                        ' gInternal is a Bit column read back as Boolean; on the way in,
                        ' AddGroupLink and UpdateGroupLink send it as 1 or 0.
                        result.gInternal = CType(dr("gInternal"), Boolean)
                        result.gTabID = CType(dr("gTabID"), Integer)
                        result.gElementsID = CType(dr("gElementsID"), Integer)
                        result.gPortalID = CType(dr("gPortalID"), Integer)
                        result.AppendVars = CType(dr("AppendVars"), String)
                    End If
                End If
                Finally
                If Not dr Is Nothing Then dr.Close()
                End Try
            Catch myException As Exception
                ' Drops a partly filled link so a failed read never returns half of its fields.
                result = Nothing
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
            End Try
            Return result
        End Function

        ''' <summary>
        ''' DataSet form of the single-link query. On error the caller gets the one-table fallback,
        ''' so Tables(0) exists but has no rows or columns.
        ''' </summary>
        Public Function GetSingleGroupLinkDS(ByVal IDGroupLink As Integer) As DataSet
            Try
                ' Create a new SqlConnection and SqlDataAdapter object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlDataAdapter("lgk_GetSingleGroupLink", myConnection)
                ' Mark the command as a stored procedure
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroupLink As New SqlParameter("@IDGroupLink", SqlDbType.Int, 4)
                parameterIDGroupLink.Value = IDGroupLink
                myCommand.SelectCommand.Parameters.Add(parameterIDGroupLink)
                ' Execute the query
                Dim result As New DataSet()
                myCommand.Fill(result)
                myConnection.Close()
                Return result
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Dim dsNull As New DataSet()
                dsNull.Tables.Add(New DataTable("blank"))
                Return dsNull
            End Try
        End Function

        ''' <summary>
        ''' Inserts when IDGroupLink is zero or negative and updates otherwise, returning the link
        ''' ID or 0. Nothing returns 0 at once. LastUpdated on the object is not passed on;
        ''' AddGroupLink and UpdateGroupLink stamp it with Now themselves.
        ''' </summary>
        Public Function SaveGroupLink(ByRef objGroupLink As GroupLink) As Integer
            Dim result As Integer = 0
            If objGroupLink Is Nothing Then Return result
            Try
                ' Determine if we are doing an INSERT or UPDATE.
                ' If the ID parameter is 0 then we are doing an INSERT, otherwise
                ' we should be doing an UPDATE.
                If objGroupLink.IDGroupLink <= 0 Then
                    ' Add the GroupLink Table.  Store the return of the SPROC
                    ' in the return value.
                    result = AddGroupLink( _
                        objGroupLink.GroupID, _
                        objGroupLink.GroupType, _
                        objGroupLink.GroupItemID, _
                        objGroupLink.Sort, _
                        objGroupLink.Release, _
                        objGroupLink.ShortTitle, _
                        objGroupLink.Description, _
                        objGroupLink.gIcon, _
                        objGroupLink.gURL, _
                        objGroupLink.cssHighlight, _
                        objGroupLink.cssName, _
                        objGroupLink.cssDesc, _
                        objGroupLink.cssImage, _
                        objGroupLink.gInternal, _
                        objGroupLink.gTabID, _
                        objGroupLink.gElementsID, _
                        objGroupLink.gPortalID, _
                        objGroupLink.AppendVars)
                    ' Stores the new ID, or 0 after a failed insert, back on the object. A
                    ' successful insert is therefore updated rather than inserted again on the
                    ' next save, while a failed one is retried as an insert.
                    objGroupLink.IDGroupLink = result
                Else
                    ' Update the GroupLink Table
                    If UpdateGroupLink( _
                        objGroupLink.IDGroupLink, _
                        objGroupLink.GroupID, _
                        objGroupLink.GroupType, _
                        objGroupLink.GroupItemID, _
                        objGroupLink.Sort, _
                        objGroupLink.Release, _
                        objGroupLink.ShortTitle, _
                        objGroupLink.Description, _
                        objGroupLink.gIcon, _
                        objGroupLink.gURL, _
                        objGroupLink.cssHighlight, _
                        objGroupLink.cssName, _
                        objGroupLink.cssDesc, _
                        objGroupLink.cssImage, _
                        objGroupLink.gInternal, _
                        objGroupLink.gTabID, _
                        objGroupLink.gElementsID, _
                        objGroupLink.gPortalID, _
                        objGroupLink.AppendVars) _
                  Then result = objGroupLink.IDGroupLink
                End If
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                result = 0
            End Try
            Return result
        End Function

        ' Get all the GroupLinks based on the GroupID
        Public Function GetGroupLinkOBJ(ByVal GroupID As Integer, Optional ByVal ShowAll As Boolean = True) As GroupLink()
            ' Builds a GroupLink array from GetGroupLinkDS and passes ShowAll through; with the
            ' default True the procedure receives 1. An empty result or a failure gives Nothing,
            ' not an empty array, because the DataSet fallback has no rows.
            Try
                ' Return the DataSet of GroupLinks
                Dim ds As DataSet = GetGroupLinkDS(GroupID, ShowAll)
                Dim dv As DataView = New DataView(ds.Tables(0))
                Dim dvr As DataRowView
                ' Loop through the DataView building and array of GroupLinks.
                ' Then finally return the array
                If dv.Count > 0 Then
                    ' The array is sized from the row count, and i advances once per row, so
                    ' arr(k) always holds the k-th row of the view.
                    Dim arr(dv.Count - 1) As GroupLink
                    Dim i As Integer = 0
                    For Each dvr In dv
                        ' Positional constructor: the twenty column reads must follow the
                        ' GroupLink constructor's parameter order exactly, and a DBNull in any of
                        ' them makes CType throw and drops the whole result.
                        arr(i) = New GroupLink( _
                              CType(dvr("IDGroupLink"), Integer), _
                              CType(dvr("GroupID"), Integer), _
                              CType(dvr("GroupType"), Integer), _
                              CType(dvr("GroupItemID"), Integer), _
                              CType(dvr("Sort"), Integer), _
                              CType(dvr("Release"), Integer), _
                              CType(dvr("LastUpdated"), Date), _
                              CType(dvr("ShortTitle"), String), _
                              CType(dvr("Description"), String), _
                              CType(dvr("gIcon"), String), _
                              CType(dvr("gURL"), String), _
                              CType(dvr("cssHighlight"), String), _
                              CType(dvr("cssName"), String), _
                              CType(dvr("cssDesc"), String), _
                              CType(dvr("cssImage"), String), _
                              CType(dvr("gInternal"), Boolean), _
                              CType(dvr("gTabID"), Integer), _
                              CType(dvr("gElementsID"), Integer), _
                              CType(dvr("gPortalID"), Integer), _
                              CType(dvr("AppendVars"), String))
                        i += 1
                    Next
                    Return arr
                Else
                    ' Zero rows return Nothing, the same value a failure produces, so callers
                    ' cannot tell the two apart from the return value alone.
                    Return Nothing
                End If
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Return Nothing
            End Try
        End Function

        ' Add an new GroupLink. Takes the same arguments
        ' as the properties on the GroupLink Class defined in the Transport layer.
        ' Returns the ID for this new GroupLink.  This ID is the unique
        ' identifier which can be accessed at the IDGroupLink property
        ' on the GroupLink class.
        Public Function AddGroupLink( _
            ByVal GroupID As Integer, _
            ByVal GroupType As Integer, _
            ByVal GroupItemID As Integer, _
            ByVal Sort As Integer, _
            ByVal Release As Integer, _
            ByVal ShortTitle As String, _
            ByVal Description As String, _
            ByVal gIcon As String, _
            ByVal gURL As String, _
            ByVal cssHighlight As String, _
            ByVal cssName As String, _
            ByVal cssDesc As String, _
            ByVal cssImage As String, _
            ByVal gInternal As Boolean, _
            ByVal gTabID As Integer, _
            ByVal gElementsID As Integer, _
            ByVal gPortalID As Integer, _
            ByVal AppendVars As String) As Integer
            ' Inserts a link with all its fields and returns the new ID from @IDGroupLink, or 0
            ' from the Catch. LastUpdated is supplied by the method as Now, so the stored value
            ' includes the time of day, unlike the Date.Today stamp of AddGroups.
            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_AddGroupLink", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroupLink As New SqlParameter("@IDGroupLink", SqlDbType.Int, 4)
                parameterIDGroupLink.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parameterIDGroupLink)
                Dim parameterGroupID As New SqlParameter("@GroupID", SqlDbType.Int, 4)
                parameterGroupID.Value = GroupID
                myCommand.Parameters.Add(parameterGroupID)
                Dim parameterGroupType As New SqlParameter("@GroupType", SqlDbType.Int, 4)
                parameterGroupType.Value = GroupType
                myCommand.Parameters.Add(parameterGroupType)
                Dim parameterGroupItemID As New SqlParameter("@GroupItemID", SqlDbType.Int, 4)
                parameterGroupItemID.Value = GroupItemID
                myCommand.Parameters.Add(parameterGroupItemID)
                Dim parameterSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
                parameterSort.Value = Sort
                myCommand.Parameters.Add(parameterSort)
                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Value = Release
                myCommand.Parameters.Add(parameterRelease)
                Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Now includes the time, so links added on the same date still get distinct
                ' LastUpdated values.
                parameterLastUpdated.Value = Now
                myCommand.Parameters.Add(parameterLastUpdated)
                Dim parameterShortTitle As New SqlParameter("@ShortTitle", SqlDbType.NVarChar, 255)
                parameterShortTitle.Value = ShortTitle
                myCommand.Parameters.Add(parameterShortTitle)
                ' Description is declared 2000 wide for links, against 1000 for groups.
                Dim parameterDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
                parameterDescription.Value = Description
                myCommand.Parameters.Add(parameterDescription)
                Dim parametergIcon As New SqlParameter("@gIcon", SqlDbType.NVarChar, 400)
                parametergIcon.Value = gIcon
                myCommand.Parameters.Add(parametergIcon)
                Dim parametergURL As New SqlParameter("@gURL", SqlDbType.NVarChar, 400)
                parametergURL.Value = gURL
                myCommand.Parameters.Add(parametergURL)
                Dim parametercssHighlight As New SqlParameter("@cssHighlight", SqlDbType.NVarChar, 50)
                parametercssHighlight.Value = cssHighlight
                myCommand.Parameters.Add(parametercssHighlight)
                Dim parametercssName As New SqlParameter("@cssName", SqlDbType.NVarChar, 50)
                parametercssName.Value = cssName
                myCommand.Parameters.Add(parametercssName)
                Dim parametercssDesc As New SqlParameter("@cssDesc", SqlDbType.NVarChar, 50)
                parametercssDesc.Value = cssDesc
                myCommand.Parameters.Add(parametercssDesc)
                Dim parametercssImage As New SqlParameter("@cssImage", SqlDbType.NVarChar, 50)
                parametercssImage.Value = cssImage
                myCommand.Parameters.Add(parametercssImage)
                Dim parametergInternal As New SqlParameter("@gInternal", SqlDbType.Bit, 1)
                ' Same Boolean-to-Bit conversion as the group flags: True gives CInt -1, and
                ' Math.Abs turns it into 1; False stays 0.
                parametergInternal.Value = Math.Abs(CInt(gInternal))
                myCommand.Parameters.Add(parametergInternal)
                Dim parametergTabID As New SqlParameter("@gTabID", SqlDbType.Int, 4)
                parametergTabID.Value = gTabID
                myCommand.Parameters.Add(parametergTabID)
                Dim parametergElementsID As New SqlParameter("@gElementsID", SqlDbType.Int, 4)
                parametergElementsID.Value = gElementsID
                myCommand.Parameters.Add(parametergElementsID)
                Dim parametergPortalID As New SqlParameter("@gPortalID", SqlDbType.Int, 4)
                parametergPortalID.Value = gPortalID
                myCommand.Parameters.Add(parametergPortalID)
                Dim parameterAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                parameterAppendVars.Value = AppendVars
                myCommand.Parameters.Add(parameterAppendVars)
                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
                Return CType( _
                    parameterIDGroupLink.Value, Integer)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Return 0
            End Try
        End Function
        ' Add an new GroupLink by its IDs only.
        ' Returns the ID for this new GroupLink.  This ID is the unique
        ' identifier which can be accessed at the IDGroupLink property
        ' on the GroupLink class.
        Public Function AddGroupLinkByID( _
            ByVal GroupID As Integer, _
            ByVal GroupType As Integer, _
            ByVal GroupItemID As Integer, _
            ByVal Release As Integer) As Integer
            ' Minimal insert that takes the parent group, item type, item ID and Release, plus Now
            ' as LastUpdated. Every other link column is left to lgk_AddGroupLinkByID. It returns
            ' the new link ID from the output, or 0 from the Catch.
            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_AddGroupLinkByID", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroupLink As New SqlParameter("@IDGroupLink", SqlDbType.Int, 4)
                parameterIDGroupLink.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parameterIDGroupLink)
                Dim parameterGroupID As New SqlParameter("@GroupID", SqlDbType.Int, 4)
                parameterGroupID.Value = GroupID
                myCommand.Parameters.Add(parameterGroupID)
                Dim parameterGroupType As New SqlParameter("@GroupType", SqlDbType.Int, 4)
                parameterGroupType.Value = GroupType
                myCommand.Parameters.Add(parameterGroupType)
                Dim parameterGroupItemID As New SqlParameter("@GroupItemID", SqlDbType.Int, 4)
                parameterGroupItemID.Value = GroupItemID
                myCommand.Parameters.Add(parameterGroupItemID)
                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Value = Release
                myCommand.Parameters.Add(parameterRelease)
                Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                parameterLastUpdated.Value = Now
                myCommand.Parameters.Add(parameterLastUpdated)
                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
                Return CType( _
                    parameterIDGroupLink.Value, Integer)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Return 0
            End Try
        End Function

        ' Update the GroupLink.
        Public Function UpdateGroupLink( _
            ByVal IDGroupLink As Integer, _
            ByVal GroupID As Integer, _
            ByVal GroupType As Integer, _
            ByVal GroupItemID As Integer, _
            ByVal Sort As Integer, _
            ByVal Release As Integer, _
            ByVal ShortTitle As String, _
            ByVal Description As String, _
            ByVal gIcon As String, _
            ByVal gURL As String, _
            ByVal cssHighlight As String, _
            ByVal cssName As String, _
            ByVal cssDesc As String, _
            ByVal cssImage As String, _
            ByVal gInternal As Boolean, _
            ByVal gTabID As Integer, _
            ByVal gElementsID As Integer, _
            ByVal gPortalID As Integer, _
            ByVal AppendVars As String) As Boolean
            ' Overwrites every field of the link named by IDGroupLink and stamps LastUpdated with
            ' Now. The Boolean only reports whether an exception was caught; SaveGroupLink turns
            ' True into the link's ID.
            Dim result As Boolean = True
            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_UpdateGroupLink", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroupLink As New SqlParameter("@IDGroupLink", SqlDbType.Int, 4)
                parameterIDGroupLink.Value = IDGroupLink
                myCommand.Parameters.Add(parameterIDGroupLink)
                Dim parameterGroupID As New SqlParameter("@GroupID", SqlDbType.Int, 4)
                parameterGroupID.Value = GroupID
                myCommand.Parameters.Add(parameterGroupID)
                Dim parameterGroupType As New SqlParameter("@GroupType", SqlDbType.Int, 4)
                parameterGroupType.Value = GroupType
                myCommand.Parameters.Add(parameterGroupType)
                Dim parameterGroupItemID As New SqlParameter("@GroupItemID", SqlDbType.Int, 4)
                parameterGroupItemID.Value = GroupItemID
                myCommand.Parameters.Add(parameterGroupItemID)
                Dim parameterSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
                parameterSort.Value = Sort
                myCommand.Parameters.Add(parameterSort)
                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Value = Release
                myCommand.Parameters.Add(parameterRelease)
                Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Every update resets LastUpdated to the current date and time, ignoring whatever
                ' the object carried.
                parameterLastUpdated.Value = Now
                myCommand.Parameters.Add(parameterLastUpdated)
                Dim parameterShortTitle As New SqlParameter("@ShortTitle", SqlDbType.NVarChar, 255)
                parameterShortTitle.Value = ShortTitle
                myCommand.Parameters.Add(parameterShortTitle)
                Dim parameterDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
                parameterDescription.Value = Description
                myCommand.Parameters.Add(parameterDescription)
                Dim parametergIcon As New SqlParameter("@gIcon", SqlDbType.NVarChar, 400)
                parametergIcon.Value = gIcon
                myCommand.Parameters.Add(parametergIcon)
                Dim parametergURL As New SqlParameter("@gURL", SqlDbType.NVarChar, 400)
                parametergURL.Value = gURL
                myCommand.Parameters.Add(parametergURL)
                Dim parametercssHighlight As New SqlParameter("@cssHighlight", SqlDbType.NVarChar, 50)
                parametercssHighlight.Value = cssHighlight
                myCommand.Parameters.Add(parametercssHighlight)
                Dim parametercssName As New SqlParameter("@cssName", SqlDbType.NVarChar, 50)
                parametercssName.Value = cssName
                myCommand.Parameters.Add(parametercssName)
                Dim parametercssDesc As New SqlParameter("@cssDesc", SqlDbType.NVarChar, 50)
                parametercssDesc.Value = cssDesc
                myCommand.Parameters.Add(parametercssDesc)
                Dim parametercssImage As New SqlParameter("@cssImage", SqlDbType.NVarChar, 50)
                parametercssImage.Value = cssImage
                myCommand.Parameters.Add(parametercssImage)
                Dim parametergInternal As New SqlParameter("@gInternal", SqlDbType.Bit, 1)
                parametergInternal.Value = Math.Abs(CInt(gInternal))
                myCommand.Parameters.Add(parametergInternal)
                Dim parametergTabID As New SqlParameter("@gTabID", SqlDbType.Int, 4)
                parametergTabID.Value = gTabID
                myCommand.Parameters.Add(parametergTabID)
                Dim parametergElementsID As New SqlParameter("@gElementsID", SqlDbType.Int, 4)
                parametergElementsID.Value = gElementsID
                myCommand.Parameters.Add(parametergElementsID)
                Dim parametergPortalID As New SqlParameter("@gPortalID", SqlDbType.Int, 4)
                parametergPortalID.Value = gPortalID
                myCommand.Parameters.Add(parametergPortalID)
                Dim parameterAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                parameterAppendVars.Value = AppendVars
                myCommand.Parameters.Add(parameterAppendVars)
                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                result = False
            End Try
            Return result
        End Function

        ' Flips the Release on the GroupLink
        ' Returns the new Release value, or 0 if there was an error.
        Public Function FlipGroupLinkRelease(ByVal IDGroupLink As Integer) As Integer
            ' Link counterpart of FlipGroupsRelease. The procedure decides the new Release from
            ' the stored one and returns it in @Release, and a null output or any error ends in
            ' the Catch and returns 0.
            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_FlipGroupLinkRelease", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroupLink As New SqlParameter("@IDGroupLink", SqlDbType.Int, 4)
                parameterIDGroupLink.Value = IDGroupLink
                myCommand.Parameters.Add(parameterIDGroupLink)
                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parameterRelease)
                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
                Return CType(parameterRelease.Value, Integer)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Return 0
            End Try
        End Function

        Public Function CopyGroupLink(ByVal IDGroupLink As Integer) As Integer
            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_CopyGroupLink", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroupLink As New SqlParameter("@IDGroupLink", SqlDbType.Int, 4)
                parameterIDGroupLink.Value = IDGroupLink
                myCommand.Parameters.Add(parameterIDGroupLink)
                ' The output has a separate name from the input, so the source link ID and the
                ' copy's ID travel on the same command.
                Dim parameter_IDGroupLink As New SqlParameter("@New_IDGroupLink", SqlDbType.Int, 4)
                parameter_IDGroupLink.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parameter_IDGroupLink)
                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
                Return CType(parameter_IDGroupLink.Value, Integer)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Return 0
            End Try
        End Function


#End Region

#Region "GroupLinkTable - Multiple Record Returns"

        ' Get all the GroupLinks based on the GroupID
        Public Function GetGroupLinkSR(ByVal GroupID As Integer, Optional ByVal ShowAll As Boolean = True) As SqlDataReader
            ' Reader over the links of one group from lgk_GetGroupLink. The connection stays open
            ' for the returned reader, so the caller must close it. Nothing means the Catch ran.
            Try
                ' Create a new SqlConnection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_GetGroupLink", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                Dim parameterGroupID As New SqlParameter("@GroupID", SqlDbType.Int, 4)
                parameterGroupID.Value = GroupID
                myCommand.Parameters.Add(parameterGroupID)
                Dim parameterShowAll As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
                ' ShowAll travels as an Int parameter, using the same Math.Abs(CInt()) conversion
                ' as the Bit flags: True sends 1 and False sends 0.
                parameterShowAll.Value = Math.Abs(CInt(ShowAll))
                myCommand.Parameters.Add(parameterShowAll)
                ' Execute the query, returning the DataReader
                myConnection.Open()
                Return ExecuteReaderOrClose(myCommand)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Return Nothing
            End Try
        End Function

        ' Get all the GroupLinks based on the GroupID
        Public Function GetGroupLinkDS(ByVal GroupID As Integer, Optional ByVal ShowAll As Boolean = True) As DataSet
            ' DataSet form of lgk_GetGroupLink, used by GetGroupLinkOBJ. ShowAll is sent as Int 1
            ' or 0. On error the one-table fallback comes back, and its Tables(0) has no rows.
            Try
                ' Create a new SqlConnection and SqlDataAdapter object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlDataAdapter("lgk_GetGroupLink", myConnection)
                ' Mark the command as a stored procedure
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim parameterGroupID As New SqlParameter("@GroupID", SqlDbType.Int, 4)
                parameterGroupID.Value = GroupID
                myCommand.SelectCommand.Parameters.Add(parameterGroupID)
                Dim parameterShowAll As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
                parameterShowAll.Value = Math.Abs(CInt(ShowAll))
                myCommand.SelectCommand.Parameters.Add(parameterShowAll)
                ' Execute the query
                Dim result As New DataSet()
                myCommand.Fill(result)
                myConnection.Close()
                Return result
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Dim dsNull As New DataSet()
                dsNull.Tables.Add(New DataTable("blank"))
                Return dsNull
            End Try
        End Function

        ' Return an SqlDataReader based on the primary key value.
        Public Function GetSingleGroupLink(ByVal IDGroupLink As Integer) As SqlDataReader
            ' Open reader over one link from lgk_GetSingleGroupLink. The caller closes it, and
            ' Nothing signals that the Catch ran.
            Try
                ' Create a new SqlConnection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_GetSingleGroupLink", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroupLink As New SqlParameter("@IDGroupLink", SqlDbType.Int, 4)
                parameterIDGroupLink.Value = IDGroupLink
                myCommand.Parameters.Add(parameterIDGroupLink)
                ' Execute the command
                myConnection.Open()
                Return ExecuteReaderOrClose(myCommand)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Sets only the Sort value of one link. There is no Catch block, so failures reach the
        ''' caller unpublished.
        ''' </summary>
        Public Sub UpdateGroupLinkOrder(ByVal IDGroupLink As Integer, ByVal Sort As Integer)
            Dim myConnection As New SqlConnection(mConnection)
            ' Create a new SqlCommand object
            Dim myCommand As New SqlCommand("lgk_UpdateGroupLinkOrder", myConnection)
            ' Mark the command as a stored procedure
            myCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameterIDGroupLink As New SqlParameter("@IDGroupLink", SqlDbType.Int, 4)
            parameterIDGroupLink.Value = IDGroupLink
            myCommand.Parameters.Add(parameterIDGroupLink)
            ' Only @IDGroupLink and @Sort are sent, so reordering several links takes one call and
            ' one connection per link, and no other column is passed from here.
            Dim parameterSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
            parameterSort.Value = Sort
            myCommand.Parameters.Add(parameterSort)
            ' Execute the command
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        End Sub
        ''' <summary>
        ''' Returns the file group ID for a product, or 0 when the procedure leaves the output null.
        ''' There is no Catch block, so connection and execution errors reach the caller.
        ''' </summary>
        Public Function GetProductFileGroup(ByVal ProductID As Integer) As Integer
            Dim myConnection As New SqlConnection(mConnection)
            ' Create a new SqlCommand object
            Dim myCommand As New SqlCommand("lgk_GetProductFileGroupID", myConnection)
            ' Mark the command as a stored procedure
            myCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameterProductID As New SqlParameter("@ProductID", SqlDbType.Int, 4)
            parameterProductID.Value = ProductID
            myCommand.Parameters.Add(parameterProductID)
            Dim parameterFileGroupID As New SqlParameter("@FileGroupID", SqlDbType.Int, 4)
            parameterFileGroupID.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterFileGroupID)
            ' Execute the command
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            ' Return the FileGroupID returned from the SPROC
            If Not parameterFileGroupID.Value Is Nothing And Not parameterFileGroupID.Value Is DBNull.Value Then Return CType(parameterFileGroupID.Value, Integer)
            ' Reached when the output is Nothing or DBNull. Example: if the procedure sets
            ' @FileGroupID to 7 the method returns 7; if it leaves it null, the test above fails
            ' and the method returns 0. Both sides of that test are plain reference comparisons,
            ' so evaluating both with And raises nothing.
            Return 0
        End Function

        ''' <summary>
        ''' Returns the result sets of lgk_GetProductFileGroup for one product in a DataSet whose
        ''' first table Fill names Table. There is no Catch and no fallback DataSet, so connection
        ''' and query errors reach the caller.
        ''' </summary>
        Public Function GetProductFileGroupDS(ByVal ProductID As Integer) As DataSet
            Dim myConnection As New SqlConnection(mConnection)
            ' Create a new SqlCommand object
            Dim myCommand As New SqlDataAdapter("lgk_GetProductFileGroup", myConnection)
            ' Mark the command as a stored procedure
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameterProductID As New SqlParameter("@ProductID", SqlDbType.Int, 4)
            parameterProductID.Value = ProductID
            myCommand.SelectCommand.Parameters.Add(parameterProductID)
            ' Execute the query
            Dim result As New DataSet()
            myCommand.Fill(result)
            myConnection.Close()
            Return result
        End Function


        ''' <summary>
        ''' Fills a DataSet from lgk_GetGroupsByProduct. What IsProduct switches is decided by the
        ''' procedure. Errors are not caught here and reach the caller.
        ''' </summary>
        Public Function GetGroupsByProduct(ByVal ProductID As Integer, Optional ByVal IsProduct As Boolean = False) As DataSet
            Dim myConnection As New SqlConnection(mConnection)
            ' Create a new SqlCommand object
            Dim myCommand As New SqlDataAdapter("lgk_GetGroupsByProduct", myConnection)
            ' Mark the command as a stored procedure
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameterProductID As New SqlParameter("@ProductID", SqlDbType.Int, 4)
            parameterProductID.Value = ProductID
            myCommand.SelectCommand.Parameters.Add(parameterProductID)
            Dim parameterIsProduct As New SqlParameter("@IsProduct", SqlDbType.Bit, 1)
            ' IsProduct goes out as a Bit, 1 for True and 0 for the default False.
            parameterIsProduct.Value = Math.Abs(CInt(IsProduct))
            myCommand.SelectCommand.Parameters.Add(parameterIsProduct)
            ' Execute the query
            Dim result As New DataSet()
            myCommand.Fill(result)
            myConnection.Close()
            Return result
        End Function

        ''' <summary>
        ''' Category counterpart of GetGroupsByProduct. IsCategory is sent as Bit 1 or 0 (default
        ''' False gives 0), and errors reach the caller uncaught.
        ''' </summary>
        Public Function GetGroupsByCategory(ByVal CategoryID As Integer, Optional ByVal IsCategory As Boolean = False) As DataSet
            Dim myConnection As New SqlConnection(mConnection)
            ' Create a new SqlCommand object
            Dim myCommand As New SqlDataAdapter("lgk_GetGroupsByCategory", myConnection)
            ' Mark the command as a stored procedure
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameterCategoryID As New SqlParameter("@CategoryID", SqlDbType.Int, 4)
            parameterCategoryID.Value = CategoryID
            myCommand.SelectCommand.Parameters.Add(parameterCategoryID)
            Dim parameterIsCategory As New SqlParameter("@IsCategory", SqlDbType.Bit, 1)
            parameterIsCategory.Value = Math.Abs(CInt(IsCategory))
            myCommand.SelectCommand.Parameters.Add(parameterIsCategory)
            ' Execute the query
            Dim result As New DataSet()
            myCommand.Fill(result)
            myConnection.Close()
            Return result
        End Function

        ''' <summary>
        ''' Sends a section and item ID plus optional GroupSection and PortalID (both default -1)
        ''' and ShowAll (default False, sent as Bit 0) to lgk_GetSectionGroup and returns the filled
        ''' DataSet. The -1 defaults go out unchanged, so their meaning is left to the procedure.
        ''' Errors propagate to the caller.
        ''' </summary>
        Public Function GetSectionGroup(ByVal aSection As Integer, ByVal ItemID As Integer, Optional ByVal GroupSection As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As DataSet
            Dim myConnection As New SqlConnection(mConnection)
            ' Create a new SqlCommand object
            Dim myCommand As New SqlDataAdapter("lgk_GetSectionGroup", myConnection)
            ' Mark the command as a stored procedure
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameteraSection As New SqlParameter("@aSection", SqlDbType.Int, 4)
            parameteraSection.Value = aSection
            myCommand.SelectCommand.Parameters.Add(parameteraSection)
            Dim parameterItemID As New SqlParameter("@ItemID", SqlDbType.Int, 4)
            parameterItemID.Value = ItemID
            myCommand.SelectCommand.Parameters.Add(parameterItemID)
            Dim parameterGroupSection As New SqlParameter("@GroupSection", SqlDbType.Int, 4)
            ' GroupSection is passed through as given; with the default it is -1.
            parameterGroupSection.Value = GroupSection
            myCommand.SelectCommand.Parameters.Add(parameterGroupSection)
            Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            parameterPortalID.Value = PortalID
            myCommand.SelectCommand.Parameters.Add(parameterPortalID)
            Dim parameterShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            parameterShowAll.Value = Math.Abs(CInt(ShowAll))
            myCommand.SelectCommand.Parameters.Add(parameterShowAll)
            ' Execute the query
            Dim result As New DataSet()
            myCommand.Fill(result)
            myConnection.Close()
            Return result
        End Function

        ''' <summary>
        ''' Same inputs as GetSectionGroup plus a leading returnSection, and here GroupSection must
        ''' be supplied rather than defaulting. PortalID still defaults to -1 and ShowAll to False,
        ''' sent as Bit 0. There is no Catch.
        ''' </summary>
        Public Function GetSectionGroupItems(ByVal returnSection As Integer, ByVal aSection As Integer, ByVal ItemID As Integer, ByVal GroupSection As Integer, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As DataSet
            Dim myConnection As New SqlConnection(mConnection)
            ' Create a new SqlCommand object
            Dim myCommand As New SqlDataAdapter("lgk_GetSectionGroupItems", myConnection)
            ' Mark the command as a stored procedure
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameterreturnSection As New SqlParameter("@returnSection", SqlDbType.Int, 4)
            ' returnSection is only passed on; this method does nothing else with it.
            parameterreturnSection.Value = returnSection
            myCommand.SelectCommand.Parameters.Add(parameterreturnSection)
            Dim parameteraSection As New SqlParameter("@aSection", SqlDbType.Int, 4)
            parameteraSection.Value = aSection
            myCommand.SelectCommand.Parameters.Add(parameteraSection)
            Dim parameterItemID As New SqlParameter("@ItemID", SqlDbType.Int, 4)
            parameterItemID.Value = ItemID
            myCommand.SelectCommand.Parameters.Add(parameterItemID)
            Dim parameterGroupSection As New SqlParameter("@GroupSection", SqlDbType.Int, 4)
            parameterGroupSection.Value = GroupSection
            myCommand.SelectCommand.Parameters.Add(parameterGroupSection)
            Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            parameterPortalID.Value = PortalID
            myCommand.SelectCommand.Parameters.Add(parameterPortalID)
            Dim parameterShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            parameterShowAll.Value = Math.Abs(CInt(ShowAll))
            myCommand.SelectCommand.Parameters.Add(parameterShowAll)
            ' Execute the query
            Dim result As New DataSet()
            myCommand.Fill(result)
            myConnection.Close()
            Return result
        End Function

        Public Function GetSingleSectionGroupID(ByVal aSection As Integer, ByVal ItemID As Integer, Optional ByVal GroupSection As Integer = 0, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As Integer
            Dim myConnection As New SqlConnection(mConnection)
            ' Create a new SqlCommand object
            Dim myCommand As New SqlCommand("lgk_GetSingleSectionGroupID", myConnection)
            ' Mark the command as a stored procedure
            myCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameteraSection As New SqlParameter("@aSection", SqlDbType.Int, 4)
            parameteraSection.Value = aSection
            myCommand.Parameters.Add(parameteraSection)
            Dim parameterItemID As New SqlParameter("@ItemID", SqlDbType.Int, 4)
            parameterItemID.Value = ItemID
            myCommand.Parameters.Add(parameterItemID)
            ' GroupSection arrives here as 0 when the caller leaves it out.
            Dim parameterGroupSection As New SqlParameter("@GroupSection", SqlDbType.Int, 4)
            parameterGroupSection.Value = GroupSection
            myCommand.Parameters.Add(parameterGroupSection)
            Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            parameterPortalID.Value = PortalID
            myCommand.Parameters.Add(parameterPortalID)
            Dim parameterShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            parameterShowAll.Value = Math.Abs(CInt(ShowAll))
            myCommand.Parameters.Add(parameterShowAll)
            Dim parameterIDGroups As New SqlParameter("@IDGroups", SqlDbType.Int, 4)
            parameterIDGroups.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterIDGroups)
            ' Execute the command
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            Return CType(parameterIDGroups.Value, Integer)
        End Function

        ''' <summary>
        ''' Acts on all links of one group, named by IDGroups, in a single procedure call. Which
        ''' Release value the links end up with is decided by lgk_SetGroupLinksRelease. It returns
        ''' False only from the Catch.
        ''' </summary>
        Public Function SetGroupLinksRelease(ByVal IDGroups As Integer) As Boolean
            Dim result As Boolean = True
            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_SetGroupLinksRelease", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroups As New SqlParameter("@IDGroups", SqlDbType.Int, 4)
                parameterIDGroups.Value = IDGroups
                myCommand.Parameters.Add(parameterIDGroups)
                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                result = False
            End Try
            Return result
        End Function

        ''' <summary>
        ''' One call in which lgk_RemoveGroupLinksUnReleased removes links of the given group; which
        ''' links qualify is decided in the procedure. It returns True unless an exception was
        ''' caught.
        ''' </summary>
        Public Function RemoveGroupLinksUnReleased(ByVal IDGroups As Integer) As Boolean
            Dim OK As Boolean = True
            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_RemoveGroupLinksUnReleased", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroups As New SqlParameter("@IDGroups", SqlDbType.Int, 4)
                parameterIDGroups.Value = IDGroups
                myCommand.Parameters.Add(parameterIDGroups)
                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                OK = False
            End Try
            Return OK
        End Function

        ''' <summary>
        ''' Sets Release on one link to the value given. The Boolean status is converted to Integer
        ''' on return, and VB maps True to -1 and False to 0, so success returns -1 and a caught
        ''' error returns 0. Callers should test against 0, not against 1.
        ''' </summary>
        Public Function SetGroupLinkRelease(ByVal IDGroupLink As Integer, ByVal Release As Integer) As Integer
            Dim result As Boolean = True
            Try
                ' Create a new Connection and SqlCommand object
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_SetGroupLinkRelease", myConnection)
                ' Mark the command as a stored procedure
                myCommand.CommandType = CommandType.StoredProcedure
                ' Add Parameters to SPROC
                Dim parameterIDGroupLink As New SqlParameter("@IDGroupLink", SqlDbType.Int, 4)
                parameterIDGroupLink.Value = IDGroupLink
                myCommand.Parameters.Add(parameterIDGroupLink)
                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Value = Release
                myCommand.Parameters.Add(parameterRelease)
                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
            Catch myException As Exception
                ' Otherwise just swallow the exception and re-throw
                If ThrowErrors Then
                    RaiseError(Me, myException)
                Else
                    ExceptionManager.Publish(myException)
                End If
                result = False
            End Try
            ' CType(True, Integer) is -1 in VB, which is the value a successful call returns.
            Return CType(result, Integer)
        End Function

#End Region

#Region "GroupTable and GroupLinkTable special calls"

        Public Function CountGroups(ByVal PortalID As Integer, Optional ByVal Section As Integer = -1) As Integer
            Dim myConnection As New SqlConnection(mConnection)
            ' Create a new SqlCommand object
            Dim myCommand As New SqlCommand("lgk_CountGroups", myConnection)
            ' Mark the command as a stored procedure
            myCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            parameterPortalID.Value = PortalID
            myCommand.Parameters.Add(parameterPortalID)
            Dim parameterSection As New SqlParameter("@Section", SqlDbType.Int, 4)
            parameterSection.Value = Section
            myCommand.Parameters.Add(parameterSection)
            Dim parameterTheCount As New SqlParameter("@TheCount", SqlDbType.Int, 4)
            parameterTheCount.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterTheCount)
            ' Execute the command
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            Return CType(parameterTheCount.Value, Integer)
        End Function

        ''' <summary>
        ''' Returns an open reader for one item, identified by type and ID. The caller must close
        ''' it, which also closes the connection. Errors reach the caller.
        ''' </summary>
        Public Function GetSingleGroupItem(ByVal GroupType As Integer, ByVal GroupItemID As Integer) As SqlDataReader
            Dim myConnection As New SqlConnection(mConnection)
            ' Create a new SqlCommand object
            Dim myCommand As New SqlCommand("lgk_GetSingleGroupItem", myConnection)
            ' Mark the command as a stored procedure
            myCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameterGroupType As New SqlParameter("@GroupType", SqlDbType.Int, 4)
            parameterGroupType.Value = GroupType
            myCommand.Parameters.Add(parameterGroupType)
            ' The item is identified by the GroupType and GroupItemID pair, the same pair that
            ' groups and links store and that DeleteGroupLinkByID matches on.
            Dim parameterGroupItemID As New SqlParameter("@GroupItemID", SqlDbType.Int, 4)
            parameterGroupItemID.Value = GroupItemID
            myCommand.Parameters.Add(parameterGroupItemID)
            ' Execute the command
            myConnection.Open()
            Return ExecuteReaderOrClose(myCommand)
        End Function

        ''' <summary>
        ''' Fills a DataSet from lgk_GetCompleteGroup for one group, with GroupItems sent as Bit 1
        ''' or 0. If the procedure returns several result sets, Fill places them in Tables(0),
        ''' Tables(1) and so on, in order. There is no Catch.
        ''' </summary>
        Public Function GetCompleteGroupDS(ByVal IDGroup As Integer, Optional ByVal GroupItems As Boolean = False) As DataSet
            Dim myConnection As New SqlConnection(mConnection)
            ' Create a new SqlCommand object
            Dim myCommand As New SqlDataAdapter("lgk_GetCompleteGroup", myConnection)
            ' Mark the command as a stored procedure
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameterIDGroup As New SqlParameter("@IDGroup", SqlDbType.Int, 4)
            parameterIDGroup.Value = IDGroup
            myCommand.SelectCommand.Parameters.Add(parameterIDGroup)
            Dim parameterGroupItems As New SqlParameter("@GroupItems", SqlDbType.Bit, 1)
            parameterGroupItems.Value = Math.Abs(CInt(GroupItems))
            myCommand.SelectCommand.Parameters.Add(parameterGroupItems)
            ' Execute the query
            Dim result As New DataSet()
            myCommand.Fill(result)
            myConnection.Close()
            Return result
        End Function

        ''' <summary>
        ''' Reader form of GetCompleteGroupDS. The connection stays open for the returned reader, so
        ''' the caller must close it, and errors reach the caller uncaught.
        ''' </summary>
        Public Function GetCompleteGroupSR(ByVal IDGroup As Integer, Optional ByVal GroupItems As Boolean = False) As SqlDataReader
            Dim myConnection As New SqlConnection(mConnection)
            ' Create a new SqlCommand object
            Dim myCommand As New SqlCommand("lgk_GetCompleteGroup", myConnection)
            ' Mark the command as a stored procedure
            myCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameterIDGroup As New SqlParameter("@IDGroup", SqlDbType.Int, 4)
            parameterIDGroup.Value = IDGroup
            myCommand.Parameters.Add(parameterIDGroup)
            Dim parameterGroupItems As New SqlParameter("@GroupItems", SqlDbType.Int, 4)
            ' Here @GroupItems is declared Int and receives the Boolean itself, without the
            ' Math.Abs step used elsewhere, so the conversion to a number is left to SqlClient.
            parameterGroupItems.Value = GroupItems
            myCommand.Parameters.Add(parameterGroupItems)
            ' Execute the command
            myConnection.Open()
            Return ExecuteReaderOrClose(myCommand)
        End Function

        ' Get all the Groups, filtered by portal, type and title
        Public Function GetAllGroups(Optional ByVal NumberofRecs As Integer = 0, Optional ByVal [Partial] As String = "", Optional ByVal PortalID As Integer = -1, Optional ByVal GroupType As Integer = -1, Optional ByVal ShowAll As Boolean = False) As DataSet
            ' Builds a SELECT on Groups in one of eight shapes and runs it through the
            ' SQLPassThrough procedure as the @Query text. Three nested tests choose the shape:
            ' PortalID set or -1, GroupType set or -1, and Partial empty or not. Within each
            ' shape, NumberofRecs 0 selects every column and any other value selects TOP N label
            ' and value pairs, while ShowAll True drops the Release <> 0 filter. Every shape sorts
            ' by Title, and there is no Catch.
            Dim strquery As String = ""
            ' Create a new SqlConnection and SqlDataAdapter object
            Dim myConnection As New SqlConnection(mConnection)
            ' SQLPassThrough is the procedure name; the text built below is its only input, sent
            ' as @Query.
            Dim myCommand As New SqlDataAdapter("SQLPassThrough", myConnection)
            ' Mark the command as a stored procedure
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim SQLPassThrough As New SqlParameter("@Query", SqlDbType.Text)
            ' A PortalID other than -1 adds an equality filter on Groups.PortalID; -1 leaves the
            ' portal unrestricted in all four shapes of the Else branch.
            If PortalID <> -1 Then
                ' A GroupType other than -1 adds Groups.GroupType <> value, so the type passed in
                ' is excluded from the result, not selected.
                If GroupType = -1 Then
                    ' [Partial] defaults to an empty string. If Nothing is passed, .Length throws
                    ' NullReferenceException, which reaches the caller since there is no Catch.
                    If [Partial].Length = 0 Then
                        If NumberofRecs = 0 Then
                            strquery = "SELECT Groups.* "
                        Else
                            ' Combo form: each row's label is '(Off) ' when Release is 0 and
                            ' '(Ext) ' otherwise, followed by the title. Example: NumberofRecs 10,
                            ' PortalID 3 and ShowAll False build SELECT TOP 10 ... FROM Groups
                            ' WHERE (Groups.Release <> 0) AND (Groups.PortalID  = 3) ORDER BY
                            ' Groups.Title.
                            strquery = "SELECT TOP " & NumberofRecs & " CASE Groups.Release WHEN 0 THEN '(Off) ' ELSE '(Ext) ' END + Groups.Title AS DbComboText, Groups.IDGroups AS DbComboValue "
                        End If
                        strquery &= "FROM Groups "
                        ' ShowAll True keeps groups with any Release value; False keeps only rows
                        ' whose Release is non-zero.
                        If ShowAll Then
                            strquery &= "WHERE (Groups.PortalID  = " & PortalID & ") "
                        Else
                            ' With the Release filter in place, only non-zero Release rows reach
                            ' the CASE above, so in this shape every label gets the '(Ext) '
                            ' prefix.
                            strquery &= "WHERE (Groups.Release <> 0) AND (Groups.PortalID  = " & PortalID & ") "
                        End If
                        strquery &= "ORDER BY Groups.Title"
                        SQLPassThrough.Value = strquery
                    Else
                        If NumberofRecs = 0 Then
                            strquery = "SELECT Groups.* "
                        Else
                            ' This branch alone builds the label from the bare Title, without the
                            ' (Off)/(Ext) prefix that the other seven TOP N branches add.
                            strquery = "SELECT TOP " & NumberofRecs & " Groups.Title AS DbComboText, Groups.IDGroups AS DbComboValue "
                        End If
                        strquery &= "FROM Groups "
                        If ShowAll Then
                            ' Partial becomes a prefix match: single quotes are doubled so the
                            ' value stays inside the N'...' literal, and % is appended. Example:
                            ' Partial O'Br gives Groups.Title LIKE N'O''Br%', which matches titles
                            ' that begin with O'Br.
                            strquery &= "WHERE (Groups.PortalID  = " & PortalID & ") AND (Groups.Title LIKE N'" & [Partial].Replace("'", "''") & "%') "
                        Else
                            strquery &= "WHERE (Groups.Release <> 0) AND (Groups.PortalID  = " & PortalID & ") AND (Groups.Title LIKE N'" & [Partial].Replace("'", "''") & "%') "
                        End If
                        strquery &= "ORDER BY Groups.Title"
                        SQLPassThrough.Value = strquery
                    End If
                Else
                    If [Partial].Length = 0 Then
                        If NumberofRecs = 0 Then
                            strquery = "SELECT Groups.* "
                        Else
                            strquery = "SELECT TOP " & NumberofRecs & " CASE Groups.Release WHEN 0 THEN '(Off) ' ELSE '(Ext) ' END + Groups.Title AS DbComboText, Groups.IDGroups AS DbComboValue "
                        End If
                        strquery &= "FROM Groups "
                        If ShowAll Then
                            ' The type filter uses <>: for example, GroupType 2 keeps every group
                            ' in the portal except those of type 2.
                            strquery &= "WHERE (Groups.GroupType <> " & GroupType & ") AND (Groups.PortalID  = " & PortalID & ") "
                        Else
                            strquery &= "WHERE (Groups.GroupType <> " & GroupType & ") AND (Groups.Release <> 0) AND (Groups.PortalID  = " & PortalID & ") "
                        End If
                        strquery &= "ORDER BY Groups.Title"
                        SQLPassThrough.Value = strquery
                    Else
                        If NumberofRecs = 0 Then
                            strquery = "SELECT Groups.* "
                        Else
                            strquery = "SELECT TOP " & NumberofRecs & " CASE Groups.Release WHEN 0 THEN '(Off) ' ELSE '(Ext) ' END + Groups.Title AS DbComboText, Groups.IDGroups AS DbComboValue "
                        End If
                        strquery &= "FROM Groups "
                        If ShowAll Then
                            strquery &= "WHERE (Groups.GroupType <> " & GroupType & ") AND (Groups.PortalID  = " & PortalID & ") AND (Groups.Title LIKE N'" & [Partial].Replace("'", "''") & "%') "
                        Else
                            strquery &= "WHERE (Groups.GroupType <> " & GroupType & ") AND (Groups.Release <> 0) AND (Groups.PortalID  = " & PortalID & ") AND (Groups.Title LIKE N'" & [Partial].Replace("'", "''") & "%') "
                        End If
                        strquery &= "ORDER BY Groups.Title"
                        SQLPassThrough.Value = strquery
                    End If
                End If
            Else
                ' Without a portal filter, these four shapes search groups across every portal.
                If GroupType = -1 Then
                    If [Partial].Length = 0 Then
                        If NumberofRecs = 0 Then
                            strquery = "SELECT Groups.* "
                        Else
                            strquery = "SELECT TOP " & NumberofRecs & " CASE Groups.Release WHEN 0 THEN '(Off) ' ELSE '(Ext) ' END + Groups.Title AS DbComboText, Groups.IDGroups AS DbComboValue "
                        End If
                        strquery &= "FROM Groups "
                        ' With ShowAll True and no portal, type or text filter, the query has no
                        ' WHERE clause at all and returns every row of Groups.
                        If ShowAll Then
                        Else
                            strquery &= "WHERE (Groups.Release <> 0) "
                        End If
                        strquery &= "ORDER BY Groups.Title"
                        SQLPassThrough.Value = strquery
                    Else
                        If NumberofRecs = 0 Then
                            strquery = "SELECT Groups.* "
                        Else
                            strquery = "SELECT TOP " & NumberofRecs & " CASE Groups.Release WHEN 0 THEN '(Off) ' ELSE '(Ext) ' END + Groups.Title AS DbComboText, Groups.IDGroups AS DbComboValue "
                        End If
                        strquery &= "FROM Groups "
                        If ShowAll Then
                            ' Text filter alone: every portal and every Release value, limited
                            ' only to titles that start with Partial.
                            strquery &= "WHERE (Groups.Title LIKE N'" & [Partial].Replace("'", "''") & "%') "
                        Else
                            strquery &= "WHERE (Groups.Release <> 0) AND (Groups.Title LIKE N'" & [Partial].Replace("'", "''") & "%') "
                        End If
                        strquery &= "ORDER BY Groups.Title"
                        SQLPassThrough.Value = strquery
                    End If
                Else
                    If [Partial].Length = 0 Then
                        If NumberofRecs = 0 Then
                            strquery = "SELECT Groups.* "
                        Else
                            strquery = "SELECT TOP " & NumberofRecs & " CASE Groups.Release WHEN 0 THEN '(Off) ' ELSE '(Ext) ' END + Groups.Title AS DbComboText, Groups.IDGroups AS DbComboValue "
                        End If
                        strquery &= "FROM Groups "
                        If ShowAll Then
                            strquery &= "WHERE (Groups.GroupType <> " & GroupType & ") "
                        Else
                            strquery &= "WHERE (Groups.GroupType <> " & GroupType & ") AND (Groups.Release <> 0) "
                        End If
                        strquery &= "ORDER BY Groups.Title"
                        SQLPassThrough.Value = strquery
                    Else
                        If NumberofRecs = 0 Then
                            strquery = "SELECT Groups.* "
                        Else
                            strquery = "SELECT TOP " & NumberofRecs & " CASE Groups.Release WHEN 0 THEN '(Off) ' ELSE '(Ext) ' END + Groups.Title AS DbComboText, Groups.IDGroups AS DbComboValue "
                        End If
                        strquery &= "FROM Groups "
                        If ShowAll Then
                            strquery &= "WHERE (Groups.GroupType <> " & GroupType & ") AND (Groups.Title LIKE N'" & [Partial].Replace("'", "''") & "%') "
                        Else
                            strquery &= "WHERE (Groups.GroupType <> " & GroupType & ") AND (Groups.Release <> 0) AND (Groups.Title LIKE N'" & [Partial].Replace("'", "''") & "%') "
                        End If
                        strquery &= "ORDER BY Groups.Title"
                        SQLPassThrough.Value = strquery
                    End If
                End If
            End If

            ' The parameter is added only after the branches have run, and each of the eight
            ' branches assigns its Value, so @Query always carries a complete statement.
            myCommand.SelectCommand.Parameters.Add(SQLPassThrough)

            ' Execute the query
            Dim result As New DataSet()
            ' Fill opens the connection itself. With NumberofRecs 0 the table holds every Groups
            ' column; otherwise it holds only DbComboText and DbComboValue.
            myCommand.Fill(result)
            myConnection.Close()
            Return result
        End Function

#End Region

#End Region

    End Class

End Namespace
