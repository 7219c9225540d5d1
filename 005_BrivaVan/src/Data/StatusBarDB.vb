' Gives the application one data-access class for status bars and the status items that belong to
' them, each backed by stored procedures for delete, save, add, update, release flipping, copying
' and several read shapes. Every database method builds a fresh SqlConnection from the inherited
' mConnection string, so no connection is shared between calls. Saves flow from SaveAll to Save,
' which picks Add or Update by the record's ID, and array reads flow from an OBJ method through
' its DS twin. Most methods catch errors, route them by ThrowErrors to RaiseError or
' ExceptionManager.Publish, then return a neutral value; the reader, list DataSet and a few small
' methods have no Try and let exceptions through.
Imports System.Data.SqlClient
Imports BrivaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data
    '*******************************************************************************
    'Function:		StatusBarDB
    '
    'Purpose:		Acts as an Interface from the Application to the Database
    '				Description: This is one of the Calls the Object
    '				Model makes to implement it's function calls
    '
    'Description:	This Interface module will return the Specified Datatype defined
    '				in the call of this object model	
    '
    '*******************************************************************************
    <System.ComponentModel.LicenseProviderAttribute(GetType(Xheo.Licensing.ExtendedLicenseProvider))> _
    Public Class StatusBarDB
        Inherits beldaVan.Data.Base
        ''' <summary>
        ''' Holds the license granted in the constructor for the life of the instance; Dispose
        ''' releases it and clears the field, so a second Dispose(True) finds Nothing and does
        ''' nothing further.
        ''' </summary>
        Private _license As System.ComponentModel.License = Nothing
        ''' <summary>
        ''' Only the disposing=True path does any work; with disposing=False the license field is
        ''' left untouched.
        ''' </summary>
        Protected Overloads Sub Dispose(ByVal disposing As Boolean)
            If (disposing) Then
                If Not (_license Is Nothing) Then
                    _license.Dispose()
                    _license = Nothing
                End If
            End If
        End Sub 'Dispose

        'Constructor
        Public Sub New(ByVal theConnection As String)
            ' The connection string goes to the base constructor; every query method below opens
            ' its connections from the inherited mConnection rather than from theConnection
            ' directly.
            MyBase.New(theConnection)
            ' LicenseManager.Validate throws a LicenseException when the provider named in the
            ' class attribute grants no valid license, so construction fails before any database
            ' method can be reached. The returned license object is kept in _license so Dispose
            ' can release it.
            _license = System.ComponentModel.LicenseManager.Validate(GetType(StatusBarDB), Me)
        End Sub
        '*******************************************************************************
        '*******************************************************************************
        '
        'Procedure Header	DeleteStatusBar
        'Overview           Delete calls the specified Stored Procedure.
        '                   This is the Application to DB Interface	
        '
        '*******************************************************************************
        '*******************************************************************************
        '*******************************************************************************
        'End of DeleteStatusBar Procedure Header
        '*******************************************************************************

        ''' <summary>
        ''' Delete the Specified StatusBar
        ''' </summary>
        ''' <param name="IDStatusBar">Primary Key</param>
        Public Function DeleteStatusBar(ByVal IDStatusBar As Integer) As Boolean
            ' Initial our Return to success, it will only be changed if an 
            ' error occurs.
            DeleteStatusBar = True

            ' Success is assumed up front through the function-name assignment, so only the Catch
            ' path turns the result to False. The count that ExecuteNonQuery returns is not
            ' inspected, so deleting an ID that no longer exists still reports True.
            Try
                Dim myConnection As New SqlConnection(mConnection)
                ' CommandType.StoredProcedure makes the text a procedure name, and the values then
                ' travel as named parameters rather than being spliced into SQL text.
                Dim myCommand As New SqlCommand("lgk_DeleteStatusBar", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                ' The name @IDStatusBar and SqlDbType.Int with size 4 must match
                ' lgk_DeleteStatusBar's parameter; the same shape is reused by the read, flip and
                ' copy methods for bars.
                Dim ParamIDStatusBar As New SqlParameter("@IDStatusBar", SqlDbType.Int, 4)
                ParamIDStatusBar.Value = IDStatusBar
                myCommand.Parameters.Add(ParamIDStatusBar)

                myConnection.Open()
                myCommand.ExecuteNonQuery()
                myConnection.Close()

            Catch ex As Exception
                ' Error policy used throughout the class: with ThrowErrors set, the exception goes
                ' to the inherited RaiseError together with this instance; otherwise it is
                ' published through ExceptionManager.Publish and not rethrown here. The Return
                ' False below runs whenever RaiseError hands control back instead of throwing.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Saves every element through SaveStatusBar and returns how many reported a positive ID. A
        ''' Nothing array returns -1, which callers can tell apart from an empty array's 0. Example:
        ''' three bars whose saves return 12, 0 and 14 give a result of 2. Because SaveStatusBar
        ''' writes new IDs back into the elements, newly inserted bars in the array hold their
        ''' database IDs afterwards.
        ''' </summary>
        Public Function SaveAllStatusBar(ByRef objStatusBar() As BrivaVan.Transport.StatusBar) As Integer
            If objStatusBar Is Nothing Then Return -1

            Dim StatusBarOBJ As BrivaVan.Transport.StatusBar
            Dim X As Integer = 0

            Try
                For Each StatusBarOBJ In objStatusBar
                    ' A Nothing element makes SaveStatusBar return 0, so it is left out of the
                    ' count instead of raising here.
                    If SaveStatusBar(StatusBarOBJ) > 0 Then
                        X = X + 1
                    End If
                Next

            Catch ex As Exception
                ' Only an exception escaping SaveStatusBar reaches here; the loop stops at that
                ' element and, if RaiseError returns, X still holds the number saved before it.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return X
        End Function
        '*******************************************************************************
        '*******************************************************************************
        '
        'Procedure Header	GetSingleStatusBarOBJ
        'Overview           Returns with readonly values
        '                   This is the Application to DB Interface	
        '
        '*******************************************************************************
        '*******************************************************************************
        '*******************************************************************************
        'End of GetSingleStatusBarOBJ Procedure Header
        '*******************************************************************************

        ''' <summary>
        ''' Query from the Database for the Single Record of StatusBar
        ''' </summary>
        ''' <param name="IDStatusBar">Primary Key</param>
        Public Function GetSingleStatusBarOBJ(ByVal IDStatusBar As Integer) As BrivaVan.Transport.StatusBar
            ' The reader is declared outside the Try so the Catch can close a reader that was
            ' already opened when the failure occurred; with CommandBehavior.CloseConnection that
            ' also closes its connection.
            Dim dr As SqlDataReader = Nothing
            Try
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_GetSingleStatusBar", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim ParamIDStatusBar As New SqlParameter("@IDStatusBar", SqlDbType.Int, 4)
                ParamIDStatusBar.Value = IDStatusBar
                myCommand.Parameters.Add(ParamIDStatusBar)

                myConnection.Open()
                ' CloseConnection ties the connection's lifetime to the reader, so the two
                ' dr.Close calls below are what release it; this method makes no separate
                ' myConnection.Close call.
                dr = myCommand.ExecuteReader(CommandBehavior.CloseConnection)

                If Not dr Is Nothing Then
                    ' Only the first row is read. When the ID matches no row, the function-name
                    ' return value is never assigned and the method returns Nothing, which callers
                    ' must test for before using the result.
                    If dr.Read() Then
                        Dim objStatusBar As New BrivaVan.Transport.StatusBar()

                        ' Each CType here throws InvalidCastException if its column holds NULL, so
                        ' one NULL field sends the whole call to the Catch and the result is
                        ' Nothing rather than a partly filled object. The column names must match
                        ' those lgk_GetSingleStatusBar returns.
                        objStatusBar.IDStatusBar = CType(dr("IDStatusBar"), Integer)
                        objStatusBar.CreatedByUsersID = CType(dr("CreatedByUsersID"), Integer)
                        objStatusBar.CreatedDate = CType(dr("CreatedDate"), DateTime)
                        objStatusBar.Title = CType(dr("Title"), String)
                        objStatusBar.PortalID = CType(dr("PortalID"), Integer)
                        objStatusBar.Release = CType(dr("Release"), Integer)
                        objStatusBar.AppendVars = CType(dr("AppendVars"), String)
                        objStatusBar.LastUpdated = CType(dr("LastUpdated"), DateTime)
                        objStatusBar.BackgroundImage = CType(dr("BackgroundImage"), String)
                        objStatusBar.CssClass = CType(dr("CssClass"), String)
                        objStatusBar.BackgroundColor = CType(dr("BackgroundColor"), String)
                        objStatusBar.xWidth = CType(dr("xWidth"), String)
                        objStatusBar.xHeight = CType(dr("xHeight"), String)
                        objStatusBar.CellPadding = CType(dr("CellPadding"), Integer)
                        objStatusBar.CellSpacing = CType(dr("CellSpacing"), Integer)
                        objStatusBar.Border = CType(dr("Border"), Integer)


                        GetSingleStatusBarOBJ = objStatusBar
                    End If
                End If

                If Not dr Is Nothing Then
                    dr.Close()
                End If

            Catch ex As Exception
                ' Closing here covers a cast that fails after the reader opened; through
                ' CloseConnection the connection is released along with the reader before the
                ' error is reported.
                If Not dr Is Nothing Then dr.Close()
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

        End Function
        '*******************************************************************************
        '*******************************************************************************
        '
        'Procedure Header	GetSingleStatusBarDS
        'Overview           Returns with dataset of values
        '                   This is the Application to DB Interface	
        '
        '*******************************************************************************
        '*******************************************************************************
        '*******************************************************************************
        'End of GetSingleStatusBarDS Procedure Header
        '*******************************************************************************

        ''' <summary>
        '''  query the database for a single record of StatusBar
        ''' </summary>
        ''' <param name="IDStatusBar">Primary Key</param>
        Public Function GetSingleStatusBarDS(ByVal IDStatusBar As Integer) As DataSet
            Try
                Dim myConnection As New SqlConnection(mConnection)
                ' A SqlDataAdapter wraps the same lgk_GetSingleStatusBar procedure used by
                ' GetSingleStatusBarOBJ, so the returned table carries the same columns; the
                ' parameter is added to the adapter's SelectCommand.
                Dim myCommand As New SqlDataAdapter("lgk_GetSingleStatusBar", myConnection)
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim ParamIDStatusBar As New SqlParameter("@IDStatusBar", SqlDbType.Int, 4)
                ParamIDStatusBar.Value = IDStatusBar
                myCommand.SelectCommand.Parameters.Add(ParamIDStatusBar)

                Dim myDataSet As New DataSet()
                ' Fill opens the still-closed connection itself and closes it again when done,
                ' which is why no Open call precedes it. Each result set becomes a table, the
                ' first named Table.
                myCommand.Fill(myDataSet)
                myConnection.Close()

                Return myDataSet


            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On failure a DataSet with one empty table named blank is returned instead of
                ' Nothing, so a caller indexing Tables(0) finds a table with no rows and no
                ' columns.
                Dim dst As New DataSet()
                dst.Tables.Add(New DataTable("blank"))
                Return dst
            End Try
        End Function

        ''' <summary>
        ''' Insert or update by ID: zero or negative means insert, positive means update. Returns
        ''' the record's ID on success and 0 on a caught failure or a Nothing argument. Example: a
        ''' new bar with IDStatusBar 0 whose insert yields 17 has its IDStatusBar set to 17 and
        ''' returns 17; saving it again takes the update path and returns 17 when the update
        ''' succeeds.
        ''' </summary>
        Public Function SaveStatusBar(ByRef objStatusBar As BrivaVan.Transport.StatusBar) As Integer
            Dim Result As Integer = 0

            If objStatusBar Is Nothing Then
                Return Result
            End If

            Try
                If objStatusBar.IDStatusBar <= 0 Then
                    ' LastUpdated is not taken from the object; AddStatusBar stamps it itself. The
                    ' arguments are positional and many neighbours share a type, so their order
                    ' must follow AddStatusBar's parameter list exactly or values land in the
                    ' wrong columns without a compile error.
                    Result = AddStatusBar(objStatusBar.CreatedByUsersID, objStatusBar.CreatedDate, objStatusBar.Title, objStatusBar.PortalID, objStatusBar.Release, objStatusBar.AppendVars, objStatusBar.BackgroundImage, objStatusBar.CssClass, objStatusBar.BackgroundColor, objStatusBar.xWidth, objStatusBar.xHeight, objStatusBar.CellPadding, objStatusBar.CellSpacing, objStatusBar.Border)
                    ' The ID is written back even when AddStatusBar caught a failure and returned
                    ' 0, which keeps the object on the insert path for its next save.
                    objStatusBar.IDStatusBar = Result
                Else
                    ' UpdateStatusBar reports True unless an exception occurred, so an ID that
                    ' matches no row still yields that ID as the result here.
                    If UpdateStatusBar(objStatusBar.IDStatusBar, objStatusBar.CreatedByUsersID, objStatusBar.CreatedDate, objStatusBar.Title, objStatusBar.PortalID, objStatusBar.Release, objStatusBar.AppendVars, objStatusBar.BackgroundImage, objStatusBar.CssClass, objStatusBar.BackgroundColor, objStatusBar.xWidth, objStatusBar.xHeight, objStatusBar.CellPadding, objStatusBar.CellSpacing, objStatusBar.Border) Then
                        Result = objStatusBar.IDStatusBar
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Forces 0 whatever Result held when the exception arose, so callers see a single
                ' failure value.
                Result = 0
            End Try

            Return Result
        End Function

        ''' <summary>
        ''' Builds an array of StatusBar objects from GetStatusBarDS's first table, passing PortalID
        ''' through unchanged, including the -1 default. An empty result returns Nothing, not a
        ''' zero-length array, so callers must check for Nothing before looping.
        ''' </summary>
        Public Function GetStatusBarOBJ(Optional ByVal PortalID As Integer = -1) As BrivaVan.Transport.StatusBar()
            Try
                Dim myDV As DataView
                Dim myDS As DataSet
                Dim myDR As DataRowView
                ' GetStatusBarDS has no Try of its own, so its connection or SQL errors surface in
                ' this method's Catch and end as Nothing.
                myDS = GetStatusBarDS(PortalID)
                myDV = New DataView(myDS.Tables(0))

                If myDV.Count > 0 Then
                    ' VB array bounds are upper indexes, so Count - 1 sizes the array exactly:
                    ' with 3 rows it has elements 0 to 2, filled in DataView order through i.
                    Dim tmpStatusBar(myDV.Count - 1) As BrivaVan.Transport.StatusBar
                    Dim i As Integer
                    i = 0
                    For Each myDR In myDV
                        ' The sixteen values are passed positionally to the StatusBar constructor,
                        ' so their order must track that constructor's parameter list; a NULL in
                        ' any column makes its CType throw and the whole call returns Nothing.
                        tmpStatusBar(i) = New BrivaVan.Transport.StatusBar(CType(myDR("IDStatusBar"), Integer), CType(myDR("CreatedByUsersID"), Integer), CType(myDR("CreatedDate"), DateTime), CType(myDR("Title"), String), CType(myDR("PortalID"), Integer), CType(myDR("Release"), Integer), CType(myDR("AppendVars"), String), CType(myDR("LastUpdated"), DateTime), CType(myDR("BackgroundImage"), String), CType(myDR("CssClass"), String), CType(myDR("BackgroundColor"), String), CType(myDR("xWidth"), String), CType(myDR("xHeight"), String), CType(myDR("CellPadding"), Integer), CType(myDR("CellSpacing"), Integer), CType(myDR("Border"), Integer))
                        i += 1
                    Next
                    Return tmpStatusBar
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

        Public Function AddStatusBar(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal AppendVars As String, ByVal BackgroundImage As String, ByVal CssClass As String, ByVal BackgroundColor As String, ByVal xWidth As String, ByVal xHeight As String, ByVal CellPadding As Integer, ByVal CellSpacing As Integer, ByVal Border As Integer) As Integer
            Try
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_AddStatusBar", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure


                Dim ParamIDStatusBar As New SqlParameter("@IDStatusBar", SqlDbType.Int, 4)
                ' With Direction Output no value is sent in; the procedure fills it and it is read
                ' back after execution. It is added first, but SqlClient binds stored-procedure
                ' parameters by name, so its position in the collection does not matter.
                ParamIDStatusBar.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(ParamIDStatusBar)

                Dim ParamCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                ParamCreatedByUsersID.Value = CreatedByUsersID
                myCommand.Parameters.Add(ParamCreatedByUsersID)

                Dim ParamCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                ParamCreatedDate.Value = CreatedDate
                myCommand.Parameters.Add(ParamCreatedDate)

                Dim ParamTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                ParamTitle.Value = Title
                myCommand.Parameters.Add(ParamTitle)

                Dim ParamPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                ParamPortalID.Value = PortalID
                myCommand.Parameters.Add(ParamPortalID)

                Dim ParamRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                ParamRelease.Value = Release
                myCommand.Parameters.Add(ParamRelease)

                Dim ParamAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                ParamAppendVars.Value = AppendVars
                myCommand.Parameters.Add(ParamAppendVars)

                Dim ParamLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' LastUpdated is set to Date.Today, the current local date at midnight, so two
                ' changes on the same day store the same value; the status item methods use Now
                ' instead, which keeps the time of day.
                ParamLastUpdated.Value = Date.Today
                myCommand.Parameters.Add(ParamLastUpdated)

                Dim ParamBackgroundImage As New SqlParameter("@BackgroundImage", SqlDbType.NVarChar, 250)
                ParamBackgroundImage.Value = BackgroundImage
                myCommand.Parameters.Add(ParamBackgroundImage)

                Dim ParamCssClass As New SqlParameter("@CssClass", SqlDbType.NVarChar, 50)
                ParamCssClass.Value = CssClass
                myCommand.Parameters.Add(ParamCssClass)

                Dim ParamBackgroundColor As New SqlParameter("@BackgroundColor", SqlDbType.NVarChar, 6)
                ParamBackgroundColor.Value = BackgroundColor
                myCommand.Parameters.Add(ParamBackgroundColor)

                Dim ParamxWidth As New SqlParameter("@xWidth", SqlDbType.NVarChar, 4)
                ParamxWidth.Value = xWidth
                myCommand.Parameters.Add(ParamxWidth)

                Dim ParamxHeight As New SqlParameter("@xHeight", SqlDbType.NVarChar, 4)
                ParamxHeight.Value = xHeight
                myCommand.Parameters.Add(ParamxHeight)

                Dim ParamCellPadding As New SqlParameter("@CellPadding", SqlDbType.Int, 4)
                ParamCellPadding.Value = CellPadding
                myCommand.Parameters.Add(ParamCellPadding)

                Dim ParamCellSpacing As New SqlParameter("@CellSpacing", SqlDbType.Int, 4)
                ParamCellSpacing.Value = CellSpacing
                myCommand.Parameters.Add(ParamCellSpacing)

                Dim ParamBorder As New SqlParameter("@Border", SqlDbType.Int, 4)
                ParamBorder.Value = Border
                myCommand.Parameters.Add(ParamBorder)

                myConnection.Open()
                ' The connection is opened here and the command is handed to the inherited
                ' ExecuteNonQueryAndClose, which receives only the command and reaches the
                ' connection through it.
                ExecuteNonQueryAndClose(myCommand)

                ' If the procedure leaves the output NULL, CType on DBNull.Value throws and the
                ' Catch turns the result into 0, the value SaveStatusBar then writes into the
                ' object's ID.
                Return CType(ParamIDStatusBar.Value, Integer)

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
        ''' Sends the full set of fields for one bar, creation fields included; SaveStatusBar
        ''' supplies them straight from the object, so an object loaded through the OBJ readers
        ''' carries its stored creation values back. Returns False only after a caught exception.
        ''' </summary>
        Public Function UpdateStatusBar(ByVal IDStatusBar As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal AppendVars As String, ByVal BackgroundImage As String, ByVal CssClass As String, ByVal BackgroundColor As String, ByVal xWidth As String, ByVal xHeight As String, ByVal CellPadding As Integer, ByVal CellSpacing As Integer, ByVal Border As Integer) As Boolean
            ' Initial our Return to success, it will only be changed if an 
            ' error occurs.
            UpdateStatusBar = True

            ' The True set before the Try stands unless the Catch returns False; the procedure's
            ' affected-row count is never read.
            Try
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_UpdateStatusBar", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim ParamIDStatusBar As New SqlParameter("@IDStatusBar", SqlDbType.Int, 4)
                ParamIDStatusBar.Value = IDStatusBar
                myCommand.Parameters.Add(ParamIDStatusBar)

                Dim ParamCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                ParamCreatedByUsersID.Value = CreatedByUsersID
                myCommand.Parameters.Add(ParamCreatedByUsersID)

                Dim ParamCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                ParamCreatedDate.Value = CreatedDate
                myCommand.Parameters.Add(ParamCreatedDate)

                Dim ParamTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                ParamTitle.Value = Title
                myCommand.Parameters.Add(ParamTitle)

                Dim ParamPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                ParamPortalID.Value = PortalID
                myCommand.Parameters.Add(ParamPortalID)

                Dim ParamRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                ParamRelease.Value = Release
                myCommand.Parameters.Add(ParamRelease)

                Dim ParamAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                ParamAppendVars.Value = AppendVars
                myCommand.Parameters.Add(ParamAppendVars)

                Dim ParamLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' As in AddStatusBar, the update sends Date.Today rather than anything from the
                ' caller, so the object's own LastUpdated value plays no part in a save.
                ParamLastUpdated.Value = Date.Today
                myCommand.Parameters.Add(ParamLastUpdated)

                Dim ParamBackgroundImage As New SqlParameter("@BackgroundImage", SqlDbType.NVarChar, 250)
                ParamBackgroundImage.Value = BackgroundImage
                myCommand.Parameters.Add(ParamBackgroundImage)

                Dim ParamCssClass As New SqlParameter("@CssClass", SqlDbType.NVarChar, 50)
                ParamCssClass.Value = CssClass
                myCommand.Parameters.Add(ParamCssClass)

                Dim ParamBackgroundColor As New SqlParameter("@BackgroundColor", SqlDbType.NVarChar, 6)
                ParamBackgroundColor.Value = BackgroundColor
                myCommand.Parameters.Add(ParamBackgroundColor)

                Dim ParamxWidth As New SqlParameter("@xWidth", SqlDbType.NVarChar, 4)
                ParamxWidth.Value = xWidth
                myCommand.Parameters.Add(ParamxWidth)

                Dim ParamxHeight As New SqlParameter("@xHeight", SqlDbType.NVarChar, 4)
                ParamxHeight.Value = xHeight
                myCommand.Parameters.Add(ParamxHeight)

                Dim ParamCellPadding As New SqlParameter("@CellPadding", SqlDbType.Int, 4)
                ParamCellPadding.Value = CellPadding
                myCommand.Parameters.Add(ParamCellPadding)

                Dim ParamCellSpacing As New SqlParameter("@CellSpacing", SqlDbType.Int, 4)
                ParamCellSpacing.Value = CellSpacing
                myCommand.Parameters.Add(ParamCellSpacing)

                Dim ParamBorder As New SqlParameter("@Border", SqlDbType.Int, 4)
                ParamBorder.Value = Border
                myCommand.Parameters.Add(ParamBorder)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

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
        ''' Runs lgk_FlipStatusBarRelease for one bar and returns the Release value the procedure
        ''' reports through its output parameter. A caught failure returns 0, so when errors are
        ''' published rather than raised, a reported 0 and a failure give the same number.
        ''' </summary>
        Public Function FlipStatusBarRelease(ByVal IDStatusBar As Integer) As Integer
            Try
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_FlipStatusBarRelease", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure


                Dim ParamIDStatusBar As New SqlParameter("@IDStatusBar", SqlDbType.Int, 4)
                ParamIDStatusBar.Value = IDStatusBar
                myCommand.Parameters.Add(ParamIDStatusBar)

                Dim ParamRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                ' Only the output direction is set and no input value is supplied, so the returned
                ' Release value comes entirely from the procedure.
                ParamRelease.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(ParamRelease)

                myConnection.Open()
                myCommand.ExecuteNonQuery()
                myConnection.Close()

                Return CType(ParamRelease.Value, Integer)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function

        Public Function CopyStatusBar(ByVal IDStatusBar As Integer) As Integer
            Try
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_CopyStatusBar", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure


                Dim ParamIDStatusBar As New SqlParameter("@IDStatusBar", SqlDbType.Int, 4)
                ParamIDStatusBar.Value = IDStatusBar
                myCommand.Parameters.Add(ParamIDStatusBar)

                Dim ParamNew_IDStatusBar As New SqlParameter("@New_IDStatusBar", SqlDbType.Int, 4)
                ParamNew_IDStatusBar.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(ParamNew_IDStatusBar)

                myConnection.Open()
                myCommand.ExecuteNonQuery()
                myConnection.Close()

                Return CType(ParamNew_IDStatusBar.Value, Integer)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function


        '*******************************************************************************
        '*******************************************************************************
        '
        'Procedure Header	GetStatusBarSR
        'Overview           Returns with DataReader of all StatusBar records
        '                   This is the Application to DB Interface	
        '
        '*******************************************************************************
        '*******************************************************************************
        '*******************************************************************************
        'End of GetStatusBarSR Procedure Header
        '*******************************************************************************

        ''' <summary>
        '''  Database Query that returns all the values from the StatusBar
        ''' </summary>
        Public Function GetStatusBarSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
            ' 
            ' Create Instance of Connection and Command Object
            '
            Dim myConnection As New SqlConnection(mConnection)
            ' Uses the same lgk_GetStatusBar procedure and @PortalID parameter as GetStatusBarDS,
            ' so both read shapes return the same columns; this one streams rows instead of
            ' buffering them.
            Dim myCommand As New SqlCommand("lgk_GetStatusBar", myConnection)
            '
            ' Mark the Command as a SPROC
            '
            myCommand.CommandType = CommandType.StoredProcedure
            '
            ' Add Parameters to SPROC
            '
            Dim ParamPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            ' The Optional default of -1 is sent as an ordinary value; which bars that selects is
            ' decided by the procedure.
            ParamPortalID.Value = PortalID
            myCommand.Parameters.Add(ParamPortalID)
            '
            ' Execute the command
            '
            myConnection.Open()
            ' The caller owns this reader and must close it. Because of CloseConnection, closing
            ' it also closes the connection. There is no Try, so errors propagate.
            '
            ' Return the datareader 
            '
            Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)
        End Function
        '*******************************************************************************
        '*******************************************************************************
        '
        'Procedure Header	GetStatusBarDS
        'Overview           Returns with DataSet of all StatusBar records
        '                   This is the Application to DB Interface	
        '
        '*******************************************************************************
        '*******************************************************************************
        '*******************************************************************************
        'End of GetStatusBarDS Procedure Header
        '*******************************************************************************

        ''' <summary>
        '''  Database Query that returns all the values from the StatusBar
        ''' </summary>
        Public Function GetStatusBarDS(Optional ByVal PortalID As Integer = -1) As DataSet
            ' 
            ' Create Instance of Connection and Command Object
            '
            Dim myConnection As New SqlConnection(mConnection)
            ' No Try here: connection or SQL errors propagate, and GetStatusBarOBJ relies on its
            ' own Catch to handle them. Fill opens and closes the connection itself because it is
            ' closed when Fill starts.
            Dim myCommand As New SqlDataAdapter("lgk_GetStatusBar", myConnection)
            '
            ' Mark the Command as a SPROC
            '
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            '
            ' Add Parameters to SPROC
            '
            Dim ParamPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            ParamPortalID.Value = PortalID
            myCommand.SelectCommand.Parameters.Add(ParamPortalID)
            Dim result As New DataSet()
            ' The procedure's first result set becomes Tables(0), named Table, which is the table
            ' GetStatusBarOBJ wraps in a DataView.
            myCommand.Fill(result)
            '
            ' Return the dataset 
            '
            myConnection.Close()

            Return result
        End Function

#Region " StatusBar "
        '*******************************************************************************
        '*******************************************************************************
        '
        'Procedure Header	GetSingleStatusBar
        'Overview           Returns a DataReader containing StatusBar record
        '                   This is the Application to DB Interface
        '
        '*******************************************************************************
        '*******************************************************************************
        '*******************************************************************************
        'End of GetSingleStatusBar Procedure Header
        '*******************************************************************************

        ''' <summary>
        '''  Query the database for that Single Record from StatusBar
        ''' </summary>
        ''' <param name="IDStatusBar">Primary Key</param>
        Public Function GetSingleStatusBar(ByVal IDStatusBar As Integer) As SqlDataReader
            ' 
            ' Create Instance of Connection and Command Object
            '
            Dim myConnection As New SqlConnection(mConnection)
            ' Same procedure as GetSingleStatusBarOBJ and GetSingleStatusBarDS; this variant hands
            ' back the raw reader and has no Catch, so errors go straight to the caller instead of
            ' through ThrowErrors.
            Dim myCommand As New SqlCommand("lgk_GetSingleStatusBar", myConnection)
            '
            ' Mark the Command as a SPROC
            '
            myCommand.CommandType = CommandType.StoredProcedure
            '
            ' Add Parameters to SPROC
            '
            Dim ParamIDStatusBar As New SqlParameter("@IDStatusBar", SqlDbType.Int, 4)
            ParamIDStatusBar.Value = IDStatusBar
            myCommand.Parameters.Add(ParamIDStatusBar)
            '
            ' Execute the command
            '
            myConnection.Open()
            ' The caller must close the reader, which also closes the connection. An unknown key
            ' yields a reader with no rows.
            '
            ' Return the datareader 
            '
            Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)
        End Function

#End Region

#Region " StatusItem "
        '*******************************************************************************
        '*******************************************************************************
        '
        'Procedure Header	DeleteStatusItem
        'Overview           Delete calls the specified Stored Procedure.
        '                   This is the Application to DB Interface	
        '
        '*******************************************************************************
        '*******************************************************************************
        '*******************************************************************************
        'End of DeleteStatusItem Procedure Header
        '*******************************************************************************

        ''' <summary>
        ''' Delete the Specified StatusItem
        ''' </summary>
        ''' <param name="IDStatusItem">Primary Key</param>
        Public Function DeleteStatusItem(ByVal IDStatusItem As Integer) As Boolean
            ' Initial our Return to success, it will only be changed if an 
            ' error occurs.
            DeleteStatusItem = True

            ' Mirrors DeleteStatusBar for items: True unless an exception was caught, with no
            ' check that a row with this ID existed.
            Try
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_DeleteStatusItem", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim ParamIDStatusItem As New SqlParameter("@IDStatusItem", SqlDbType.Int, 4)
                ParamIDStatusItem.Value = IDStatusItem
                myCommand.Parameters.Add(ParamIDStatusItem)

                myConnection.Open()
                myCommand.ExecuteNonQuery()
                myConnection.Close()

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return False
            End Try

        End Function
        '*******************************************************************************
        '*******************************************************************************
        '
        'Procedure Header	SaveAllStatusItem
        'Overview           Add calls checks the object for the ID, if 0, we assume it
        '					needs to be inserted, else the record will be updated
        '                   This is the Application to DB Interface	
        '
        '*******************************************************************************
        '*******************************************************************************
        '*******************************************************************************
        'End of SaveAllStatusItem Procedure Header	
        '*******************************************************************************

        Public Function SaveAllStatusItem(ByRef objStatusItem() As BrivaVan.Transport.StatusItem) As Integer
            ' Same contract as SaveAllStatusBar: -1 for a Nothing array, otherwise the number of
            ' items SaveStatusItem reports with a positive ID, with new items getting their IDs
            ' written back. Example: four items, one of them Nothing and the rest saving cleanly,
            ' return 3.
            If objStatusItem Is Nothing Then Return -1

            Dim StatusItemOBJ As BrivaVan.Transport.StatusItem
            Dim X As Integer = 0

            Try
                For Each StatusItemOBJ In objStatusItem
                    If SaveStatusItem(StatusItemOBJ) > 0 Then
                        X = X + 1
                    End If
                Next

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return X
        End Function
        '*******************************************************************************
        '*******************************************************************************
        '
        'Procedure Header	GetSingleStatusItemOBJ
        'Overview           Returns with readonly values
        '                   This is the Application to DB Interface	
        '
        '*******************************************************************************
        '*******************************************************************************
        '*******************************************************************************
        'End of GetSingleStatusItemOBJ Procedure Header
        '*******************************************************************************

        ''' <summary>
        ''' Query from the Database for the Single Record of StatusItem
        ''' </summary>
        ''' <param name="IDStatusItem">Primary Key</param>
        Public Function GetSingleStatusItemOBJ(ByVal IDStatusItem As Integer) As BrivaVan.Transport.StatusItem
            ' As in GetSingleStatusBarOBJ, the reader lives outside the Try so both the normal
            ' path and the Catch can close it, and closing it releases the connection through
            ' CloseConnection.
            Dim dr As SqlDataReader = Nothing
            Try
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_GetSingleStatusItem", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim ParamIDStatusItem As New SqlParameter("@IDStatusItem", SqlDbType.Int, 4)
                ParamIDStatusItem.Value = IDStatusItem
                myCommand.Parameters.Add(ParamIDStatusItem)

                myConnection.Open()
                dr = myCommand.ExecuteReader(CommandBehavior.CloseConnection)

                If Not dr Is Nothing Then
                    ' Only the first row counts; when there is none the return value stays
                    ' unassigned and the method returns Nothing.
                    If dr.Read() Then
                        Dim objStatusItem As New BrivaVan.Transport.StatusItem()

                        ' Thirty-five columns are copied by name. Internal, IsDivider, CanMerge
                        ' and ShowTitle are read as Boolean, while Selected, EnableCounts and
                        ' RequireLogin are read as Integer, so the column types the procedure
                        ' returns must fit these casts; a NULL in any column throws and the method
                        ' returns Nothing.
                        objStatusItem.IDStatusItem = CType(dr("IDStatusItem"), Integer)
                        objStatusItem.Title = CType(dr("Title"), String)
                        objStatusItem.Tooltip = CType(dr("Tooltip"), String)
                        objStatusItem.SortOrder = CType(dr("SortOrder"), Integer)
                        objStatusItem.AppendVars = CType(dr("AppendVars"), String)
                        objStatusItem.StatusType = CType(dr("StatusType"), Integer)
                        objStatusItem.StatusItemID = CType(dr("StatusItemID"), Integer)
                        objStatusItem.Selected = CType(dr("Selected"), Integer)
                        objStatusItem.Internal = CType(dr("Internal"), Boolean)
                        objStatusItem.TabID = CType(dr("TabID"), Integer)
                        objStatusItem.ElementsID = CType(dr("ElementsID"), Integer)
                        objStatusItem.StatusPortalID = CType(dr("StatusPortalID"), Integer)
                        objStatusItem.EnableCounts = CType(dr("EnableCounts"), Integer)
                        objStatusItem.spCountType = CType(dr("spCountType"), String)
                        objStatusItem.AuthorizedRoles = CType(dr("AuthorizedRoles"), String)
                        objStatusItem.BackgroundColor = CType(dr("BackgroundColor"), String)
                        objStatusItem.BackgroundImage = CType(dr("BackgroundImage"), String)
                        objStatusItem.CssClass = CType(dr("CssClass"), String)
                        objStatusItem.CssText = CType(dr("CssText"), String)
                        objStatusItem.IconHeight = CType(dr("IconHeight"), Integer)
                        objStatusItem.IconImage = CType(dr("IconImage"), String)
                        objStatusItem.IconWidth = CType(dr("IconWidth"), Integer)
                        objStatusItem.IsDivider = CType(dr("IsDivider"), Boolean)
                        objStatusItem.RequireLogin = CType(dr("RequireLogin"), Integer)
                        objStatusItem.Release = CType(dr("Release"), Integer)
                        objStatusItem.LastUpdated = CType(dr("LastUpdated"), DateTime)
                        objStatusItem.xWidth = CType(dr("xWidth"), String)
                        objStatusItem.xHeight = CType(dr("xHeight"), String)
                        objStatusItem.CanMerge = CType(dr("CanMerge"), Boolean)
                        objStatusItem.CellAlign = CType(dr("CellAlign"), Integer)
                        objStatusItem.StatusBarID = CType(dr("StatusBarID"), Integer)
                        objStatusItem.sURL = CType(dr("sURL"), String)
                        objStatusItem.CssOnClass = CType(dr("CssOnClass"), String)
                        objStatusItem.CellvAlign = CType(dr("CellvAlign"), Integer)
                        objStatusItem.ShowTitle = CType(dr("ShowTitle"), Boolean)


                        GetSingleStatusItemOBJ = objStatusItem
                    End If
                End If

                If Not dr Is Nothing Then
                    dr.Close()
                End If

            Catch ex As Exception
                ' Closes the reader before reporting, so a failed cast does not leave the reader
                ' or its connection open.
                If Not dr Is Nothing Then dr.Close()
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

        End Function
        '*******************************************************************************
        '*******************************************************************************
        '
        'Procedure Header	GetSingleStatusItemDS
        'Overview           Returns with dataset of values
        '                   This is the Application to DB Interface	
        '
        '*******************************************************************************
        '*******************************************************************************
        '*******************************************************************************
        'End of GetSingleStatusItemDS Procedure Header
        '*******************************************************************************

        ''' <summary>
        '''  query the database for a single record of StatusItem
        ''' </summary>
        ''' <param name="IDStatusItem">Primary Key</param>
        Public Function GetSingleStatusItemDS(ByVal IDStatusItem As Integer) As DataSet
            Try
                Dim myConnection As New SqlConnection(mConnection)
                ' Buffered counterpart of GetSingleStatusItemOBJ over the same procedure; Fill
                ' manages the connection because it is still closed when Fill starts.
                Dim myCommand As New SqlDataAdapter("lgk_GetSingleStatusItem", myConnection)
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim ParamIDStatusItem As New SqlParameter("@IDStatusItem", SqlDbType.Int, 4)
                ParamIDStatusItem.Value = IDStatusItem
                myCommand.SelectCommand.Parameters.Add(ParamIDStatusItem)

                Dim myDataSet As New DataSet()
                myCommand.Fill(myDataSet)
                myConnection.Close()

                Return myDataSet


            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' A one-table blank DataSet is returned on failure, matching GetSingleStatusBarDS,
                ' so callers can index Tables(0) without a Nothing check.
                Dim dst As New DataSet()
                dst.Tables.Add(New DataTable("blank"))
                Return dst
            End Try
        End Function

        ''' <summary>
        ''' Insert or update by IDStatusItem, same rule as SaveStatusBar: values of 0 or below
        ''' insert and receive the new ID, positive values update and return the same ID; 0 means
        ''' failure or a Nothing argument. LastUpdated is not passed, since the add and update
        ''' methods stamp Now themselves.
        ''' </summary>
        Public Function SaveStatusItem(ByRef objStatusItem As BrivaVan.Transport.StatusItem) As Integer
            Dim Result As Integer = 0

            If objStatusItem Is Nothing Then
                Return Result
            End If

            Try
                If objStatusItem.IDStatusItem <= 0 Then
                    ' The 33 values are positional and many are Integer or String neighbours, so
                    ' reordering either this call or AddStatusItem's parameters still compiles but
                    ' sends values to the wrong procedure parameters.
                    Result = AddStatusItem(objStatusItem.Title, objStatusItem.Tooltip, objStatusItem.SortOrder, objStatusItem.AppendVars, objStatusItem.StatusType, objStatusItem.StatusItemID, objStatusItem.Selected, objStatusItem.Internal, objStatusItem.TabID, objStatusItem.ElementsID, objStatusItem.StatusPortalID, objStatusItem.EnableCounts, objStatusItem.spCountType, objStatusItem.AuthorizedRoles, objStatusItem.BackgroundColor, objStatusItem.BackgroundImage, objStatusItem.CssClass, objStatusItem.CssText, objStatusItem.IconHeight, objStatusItem.IconImage, objStatusItem.IconWidth, objStatusItem.IsDivider, objStatusItem.RequireLogin, objStatusItem.Release, objStatusItem.xWidth, objStatusItem.xHeight, objStatusItem.CanMerge, objStatusItem.CellAlign, objStatusItem.StatusBarID, objStatusItem.sURL, objStatusItem.CssOnClass, objStatusItem.CellvAlign, objStatusItem.ShowTitle)
                    objStatusItem.IDStatusItem = Result
                Else
                    ' The update call passes the ID first and then the same 33 values in the same
                    ' order as the insert call; the ID is returned only when UpdateStatusItem
                    ' returns True.
                    If UpdateStatusItem(objStatusItem.IDStatusItem, objStatusItem.Title, objStatusItem.Tooltip, objStatusItem.SortOrder, objStatusItem.AppendVars, objStatusItem.StatusType, objStatusItem.StatusItemID, objStatusItem.Selected, objStatusItem.Internal, objStatusItem.TabID, objStatusItem.ElementsID, objStatusItem.StatusPortalID, objStatusItem.EnableCounts, objStatusItem.spCountType, objStatusItem.AuthorizedRoles, objStatusItem.BackgroundColor, objStatusItem.BackgroundImage, objStatusItem.CssClass, objStatusItem.CssText, objStatusItem.IconHeight, objStatusItem.IconImage, objStatusItem.IconWidth, objStatusItem.IsDivider, objStatusItem.RequireLogin, objStatusItem.Release, objStatusItem.xWidth, objStatusItem.xHeight, objStatusItem.CanMerge, objStatusItem.CellAlign, objStatusItem.StatusBarID, objStatusItem.sURL, objStatusItem.CssOnClass, objStatusItem.CellvAlign, objStatusItem.ShowTitle) Then
                        Result = objStatusItem.IDStatusItem
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Result = 0
            End Try

            Return Result
        End Function

        ''' <summary>
        ''' Builds the item array for one bar from GetStatusItemDS, forwarding ShowAll, whose False
        ''' default reaches the procedure as bit 0. Returns Nothing when no rows come back or when a
        ''' failure is caught.
        ''' </summary>
        Public Function GetStatusItemOBJ(ByVal StatusBarID As Integer, Optional ByVal ShowAll As Boolean = False) As BrivaVan.Transport.StatusItem()
            Try
                Dim myDV As DataView
                Dim myDS As DataSet
                Dim myDR As DataRowView
                myDS = GetStatusItemDS(StatusBarID, ShowAll)
                myDV = New DataView(myDS.Tables(0))

                If myDV.Count > 0 Then
                    Dim tmpStatusItem(myDV.Count - 1) As BrivaVan.Transport.StatusItem
                    Dim i As Integer
                    i = 0
                    For Each myDR In myDV
                        ' The StatusItem constructor takes LastUpdated between Release and xWidth,
                        ' unlike the save calls, which omit it; the 35 positional values must
                        ' follow that constructor's order.
                        tmpStatusItem(i) = New BrivaVan.Transport.StatusItem(CType(myDR("IDStatusItem"), Integer), CType(myDR("Title"), String), CType(myDR("Tooltip"), String), CType(myDR("SortOrder"), Integer), CType(myDR("AppendVars"), String), CType(myDR("StatusType"), Integer), CType(myDR("StatusItemID"), Integer), CType(myDR("Selected"), Integer), CType(myDR("Internal"), Boolean), CType(myDR("TabID"), Integer), CType(myDR("ElementsID"), Integer), CType(myDR("StatusPortalID"), Integer), CType(myDR("EnableCounts"), Integer), CType(myDR("spCountType"), String), CType(myDR("AuthorizedRoles"), String), CType(myDR("BackgroundColor"), String), CType(myDR("BackgroundImage"), String), CType(myDR("CssClass"), String), CType(myDR("CssText"), String), CType(myDR("IconHeight"), Integer), CType(myDR("IconImage"), String), CType(myDR("IconWidth"), Integer), CType(myDR("IsDivider"), Boolean), CType(myDR("RequireLogin"), Integer), CType(myDR("Release"), Integer), CType(myDR("LastUpdated"), DateTime), CType(myDR("xWidth"), String), CType(myDR("xHeight"), String), CType(myDR("CanMerge"), Boolean), CType(myDR("CellAlign"), Integer), CType(myDR("StatusBarID"), Integer), CType(myDR("sURL"), String), CType(myDR("CssOnClass"), String), CType(myDR("CellvAlign"), Integer), CType(myDR("ShowTitle"), Boolean))
                        i += 1
                    Next
                    Return tmpStatusItem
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

        Public Function AddStatusItem(ByVal Title As String, ByVal Tooltip As String, ByVal SortOrder As Integer, ByVal AppendVars As String, ByVal StatusType As Integer, ByVal StatusItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal StatusPortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal BackgroundColor As String, ByVal BackgroundImage As String, ByVal CssClass As String, ByVal CssText As String, ByVal IconHeight As Integer, ByVal IconImage As String, ByVal IconWidth As Integer, ByVal IsDivider As Boolean, ByVal RequireLogin As Integer, ByVal Release As Integer, ByVal xWidth As String, ByVal xHeight As String, ByVal CanMerge As Boolean, ByVal CellAlign As Integer, ByVal StatusBarID As Integer, ByVal sURL As String, ByVal CssOnClass As String, ByVal CellvAlign As Integer, ByVal ShowTitle As Boolean) As Integer
            Try
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_AddStatusItem", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure


                Dim ParamIDStatusItem As New SqlParameter("@IDStatusItem", SqlDbType.Int, 4)
                ParamIDStatusItem.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(ParamIDStatusItem)

                Dim ParamTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                ParamTitle.Value = Title
                myCommand.Parameters.Add(ParamTitle)

                Dim ParamTooltip As New SqlParameter("@Tooltip", SqlDbType.NVarChar, 300)
                ParamTooltip.Value = Tooltip
                myCommand.Parameters.Add(ParamTooltip)

                Dim ParamSortOrder As New SqlParameter("@SortOrder", SqlDbType.Int, 4)
                ParamSortOrder.Value = SortOrder
                myCommand.Parameters.Add(ParamSortOrder)

                Dim ParamAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                ParamAppendVars.Value = AppendVars
                myCommand.Parameters.Add(ParamAppendVars)

                Dim ParamStatusType As New SqlParameter("@StatusType", SqlDbType.Int, 4)
                ParamStatusType.Value = StatusType
                myCommand.Parameters.Add(ParamStatusType)

                Dim ParamStatusItemID As New SqlParameter("@StatusItemID", SqlDbType.Int, 4)
                ParamStatusItemID.Value = StatusItemID
                myCommand.Parameters.Add(ParamStatusItemID)

                Dim ParamSelected As New SqlParameter("@Selected", SqlDbType.Int, 4)
                ParamSelected.Value = Selected
                myCommand.Parameters.Add(ParamSelected)

                Dim ParamInternal As New SqlParameter("@Internal", SqlDbType.Bit, 1)
                ' Boolean to bit: CType(True, Integer) is -1 in VB, so Math.Abs turns it into 1,
                ' while False stays 0. The same conversion is used for every Boolean sent as
                ' SqlDbType.Bit in this class.
                ParamInternal.Value = Math.Abs(CType(Internal, Integer))
                myCommand.Parameters.Add(ParamInternal)

                Dim ParamTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
                ParamTabID.Value = TabID
                myCommand.Parameters.Add(ParamTabID)

                Dim ParamElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                ParamElementsID.Value = ElementsID
                myCommand.Parameters.Add(ParamElementsID)

                Dim ParamStatusPortalID As New SqlParameter("@StatusPortalID", SqlDbType.Int, 4)
                ParamStatusPortalID.Value = StatusPortalID
                myCommand.Parameters.Add(ParamStatusPortalID)

                Dim ParamEnableCounts As New SqlParameter("@EnableCounts", SqlDbType.Int, 4)
                ParamEnableCounts.Value = EnableCounts
                myCommand.Parameters.Add(ParamEnableCounts)

                Dim ParamspCountType As New SqlParameter("@spCountType", SqlDbType.NVarChar, 50)
                ParamspCountType.Value = spCountType
                myCommand.Parameters.Add(ParamspCountType)

                Dim ParamAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
                ParamAuthorizedRoles.Value = AuthorizedRoles
                myCommand.Parameters.Add(ParamAuthorizedRoles)

                Dim ParamBackgroundColor As New SqlParameter("@BackgroundColor", SqlDbType.NVarChar, 6)
                ParamBackgroundColor.Value = BackgroundColor
                myCommand.Parameters.Add(ParamBackgroundColor)

                Dim ParamBackgroundImage As New SqlParameter("@BackgroundImage", SqlDbType.NVarChar, 250)
                ParamBackgroundImage.Value = BackgroundImage
                myCommand.Parameters.Add(ParamBackgroundImage)

                Dim ParamCssClass As New SqlParameter("@CssClass", SqlDbType.NVarChar, 50)
                ParamCssClass.Value = CssClass
                myCommand.Parameters.Add(ParamCssClass)

                Dim ParamCssText As New SqlParameter("@CssText", SqlDbType.NVarChar, 50)
                ParamCssText.Value = CssText
                myCommand.Parameters.Add(ParamCssText)

                Dim ParamIconHeight As New SqlParameter("@IconHeight", SqlDbType.Int, 4)
                ParamIconHeight.Value = IconHeight
                myCommand.Parameters.Add(ParamIconHeight)

                Dim ParamIconImage As New SqlParameter("@IconImage", SqlDbType.NVarChar, 250)
                ParamIconImage.Value = IconImage
                myCommand.Parameters.Add(ParamIconImage)

                Dim ParamIconWidth As New SqlParameter("@IconWidth", SqlDbType.Int, 4)
                ParamIconWidth.Value = IconWidth
                myCommand.Parameters.Add(ParamIconWidth)

                Dim ParamIsDivider As New SqlParameter("@IsDivider", SqlDbType.Bit, 1)
                ParamIsDivider.Value = Math.Abs(CType(IsDivider, Integer))
                myCommand.Parameters.Add(ParamIsDivider)

                Dim ParamRequireLogin As New SqlParameter("@RequireLogin", SqlDbType.Int, 4)
                ParamRequireLogin.Value = RequireLogin
                myCommand.Parameters.Add(ParamRequireLogin)

                Dim ParamRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                ParamRelease.Value = Release
                myCommand.Parameters.Add(ParamRelease)

                Dim ParamLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Status items are stamped with Now, which includes the time of day, unlike the
                ' Date.Today used by the status bar methods.
                ParamLastUpdated.Value = Now
                myCommand.Parameters.Add(ParamLastUpdated)

                Dim ParamxWidth As New SqlParameter("@xWidth", SqlDbType.NVarChar, 4)
                ParamxWidth.Value = xWidth
                myCommand.Parameters.Add(ParamxWidth)

                Dim ParamxHeight As New SqlParameter("@xHeight", SqlDbType.NVarChar, 4)
                ParamxHeight.Value = xHeight
                myCommand.Parameters.Add(ParamxHeight)

                Dim ParamCanMerge As New SqlParameter("@CanMerge", SqlDbType.Bit, 1)
                ParamCanMerge.Value = Math.Abs(CType(CanMerge, Integer))
                myCommand.Parameters.Add(ParamCanMerge)

                Dim ParamCellAlign As New SqlParameter("@CellAlign", SqlDbType.Int, 4)
                ParamCellAlign.Value = CellAlign
                myCommand.Parameters.Add(ParamCellAlign)

                Dim ParamStatusBarID As New SqlParameter("@StatusBarID", SqlDbType.Int, 4)
                ParamStatusBarID.Value = StatusBarID
                myCommand.Parameters.Add(ParamStatusBarID)

                Dim ParamsURL As New SqlParameter("@sURL", SqlDbType.NVarChar, 400)
                ParamsURL.Value = sURL
                myCommand.Parameters.Add(ParamsURL)

                Dim ParamCssOnClass As New SqlParameter("@CssOnClass", SqlDbType.NVarChar, 50)
                ParamCssOnClass.Value = CssOnClass
                myCommand.Parameters.Add(ParamCssOnClass)

                Dim ParamCellvAlign As New SqlParameter("@CellvAlign", SqlDbType.Int, 4)
                ParamCellvAlign.Value = CellvAlign
                myCommand.Parameters.Add(ParamCellvAlign)

                Dim ParamShowTitle As New SqlParameter("@ShowTitle", SqlDbType.Bit, 1)
                ParamShowTitle.Value = Math.Abs(CType(ShowTitle, Integer))
                myCommand.Parameters.Add(ParamShowTitle)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' A NULL output makes this CType throw, so the caught failure returns 0, which
                ' SaveStatusItem then writes into the object's IDStatusItem.
                Return CType(ParamIDStatusItem.Value, Integer)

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
        ''' Sends all 34 values for one item to lgk_UpdateStatusItem, StatusBarID and SortOrder
        ''' included, each taken from the caller exactly as given. Returns True unless an exception
        ''' was caught.
        ''' </summary>
        Public Function UpdateStatusItem(ByVal IDStatusItem As Integer, ByVal Title As String, ByVal Tooltip As String, ByVal SortOrder As Integer, ByVal AppendVars As String, ByVal StatusType As Integer, ByVal StatusItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal StatusPortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal BackgroundColor As String, ByVal BackgroundImage As String, ByVal CssClass As String, ByVal CssText As String, ByVal IconHeight As Integer, ByVal IconImage As String, ByVal IconWidth As Integer, ByVal IsDivider As Boolean, ByVal RequireLogin As Integer, ByVal Release As Integer, ByVal xWidth As String, ByVal xHeight As String, ByVal CanMerge As Boolean, ByVal CellAlign As Integer, ByVal StatusBarID As Integer, ByVal sURL As String, ByVal CssOnClass As String, ByVal CellvAlign As Integer, ByVal ShowTitle As Boolean) As Boolean
            ' Initial our Return to success, it will only be changed if an 
            ' error occurs.
            UpdateStatusItem = True

            Try
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_UpdateStatusItem", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim ParamIDStatusItem As New SqlParameter("@IDStatusItem", SqlDbType.Int, 4)
                ParamIDStatusItem.Value = IDStatusItem
                myCommand.Parameters.Add(ParamIDStatusItem)

                Dim ParamTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                ParamTitle.Value = Title
                myCommand.Parameters.Add(ParamTitle)

                Dim ParamTooltip As New SqlParameter("@Tooltip", SqlDbType.NVarChar, 300)
                ParamTooltip.Value = Tooltip
                myCommand.Parameters.Add(ParamTooltip)

                Dim ParamSortOrder As New SqlParameter("@SortOrder", SqlDbType.Int, 4)
                ParamSortOrder.Value = SortOrder
                myCommand.Parameters.Add(ParamSortOrder)

                Dim ParamAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                ParamAppendVars.Value = AppendVars
                myCommand.Parameters.Add(ParamAppendVars)

                Dim ParamStatusType As New SqlParameter("@StatusType", SqlDbType.Int, 4)
                ParamStatusType.Value = StatusType
                myCommand.Parameters.Add(ParamStatusType)

                Dim ParamStatusItemID As New SqlParameter("@StatusItemID", SqlDbType.Int, 4)
                ParamStatusItemID.Value = StatusItemID
                myCommand.Parameters.Add(ParamStatusItemID)

                Dim ParamSelected As New SqlParameter("@Selected", SqlDbType.Int, 4)
                ParamSelected.Value = Selected
                myCommand.Parameters.Add(ParamSelected)

                Dim ParamInternal As New SqlParameter("@Internal", SqlDbType.Bit, 1)
                ParamInternal.Value = Math.Abs(CType(Internal, Integer))
                myCommand.Parameters.Add(ParamInternal)

                Dim ParamTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
                ParamTabID.Value = TabID
                myCommand.Parameters.Add(ParamTabID)

                Dim ParamElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                ParamElementsID.Value = ElementsID
                myCommand.Parameters.Add(ParamElementsID)

                Dim ParamStatusPortalID As New SqlParameter("@StatusPortalID", SqlDbType.Int, 4)
                ParamStatusPortalID.Value = StatusPortalID
                myCommand.Parameters.Add(ParamStatusPortalID)

                Dim ParamEnableCounts As New SqlParameter("@EnableCounts", SqlDbType.Int, 4)
                ParamEnableCounts.Value = EnableCounts
                myCommand.Parameters.Add(ParamEnableCounts)

                Dim ParamspCountType As New SqlParameter("@spCountType", SqlDbType.NVarChar, 50)
                ParamspCountType.Value = spCountType
                myCommand.Parameters.Add(ParamspCountType)

                Dim ParamAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
                ParamAuthorizedRoles.Value = AuthorizedRoles
                myCommand.Parameters.Add(ParamAuthorizedRoles)

                Dim ParamBackgroundColor As New SqlParameter("@BackgroundColor", SqlDbType.NVarChar, 6)
                ParamBackgroundColor.Value = BackgroundColor
                myCommand.Parameters.Add(ParamBackgroundColor)

                Dim ParamBackgroundImage As New SqlParameter("@BackgroundImage", SqlDbType.NVarChar, 250)
                ParamBackgroundImage.Value = BackgroundImage
                myCommand.Parameters.Add(ParamBackgroundImage)

                Dim ParamCssClass As New SqlParameter("@CssClass", SqlDbType.NVarChar, 50)
                ParamCssClass.Value = CssClass
                myCommand.Parameters.Add(ParamCssClass)

                Dim ParamCssText As New SqlParameter("@CssText", SqlDbType.NVarChar, 50)
                ParamCssText.Value = CssText
                myCommand.Parameters.Add(ParamCssText)

                Dim ParamIconHeight As New SqlParameter("@IconHeight", SqlDbType.Int, 4)
                ParamIconHeight.Value = IconHeight
                myCommand.Parameters.Add(ParamIconHeight)

                Dim ParamIconImage As New SqlParameter("@IconImage", SqlDbType.NVarChar, 250)
                ParamIconImage.Value = IconImage
                myCommand.Parameters.Add(ParamIconImage)

                Dim ParamIconWidth As New SqlParameter("@IconWidth", SqlDbType.Int, 4)
                ParamIconWidth.Value = IconWidth
                myCommand.Parameters.Add(ParamIconWidth)

                Dim ParamIsDivider As New SqlParameter("@IsDivider", SqlDbType.Bit, 1)
                ParamIsDivider.Value = Math.Abs(CType(IsDivider, Integer))
                myCommand.Parameters.Add(ParamIsDivider)

                Dim ParamRequireLogin As New SqlParameter("@RequireLogin", SqlDbType.Int, 4)
                ParamRequireLogin.Value = RequireLogin
                myCommand.Parameters.Add(ParamRequireLogin)

                Dim ParamRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                ParamRelease.Value = Release
                myCommand.Parameters.Add(ParamRelease)

                Dim ParamLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' The LastUpdated sent is the moment this parameter is built, not any value the
                ' caller holds.
                ParamLastUpdated.Value = Now
                myCommand.Parameters.Add(ParamLastUpdated)

                Dim ParamxWidth As New SqlParameter("@xWidth", SqlDbType.NVarChar, 4)
                ParamxWidth.Value = xWidth
                myCommand.Parameters.Add(ParamxWidth)

                Dim ParamxHeight As New SqlParameter("@xHeight", SqlDbType.NVarChar, 4)
                ParamxHeight.Value = xHeight
                myCommand.Parameters.Add(ParamxHeight)

                Dim ParamCanMerge As New SqlParameter("@CanMerge", SqlDbType.Bit, 1)
                ParamCanMerge.Value = Math.Abs(CType(CanMerge, Integer))
                myCommand.Parameters.Add(ParamCanMerge)

                Dim ParamCellAlign As New SqlParameter("@CellAlign", SqlDbType.Int, 4)
                ParamCellAlign.Value = CellAlign
                myCommand.Parameters.Add(ParamCellAlign)

                Dim ParamStatusBarID As New SqlParameter("@StatusBarID", SqlDbType.Int, 4)
                ParamStatusBarID.Value = StatusBarID
                myCommand.Parameters.Add(ParamStatusBarID)

                Dim ParamsURL As New SqlParameter("@sURL", SqlDbType.NVarChar, 400)
                ParamsURL.Value = sURL
                myCommand.Parameters.Add(ParamsURL)

                Dim ParamCssOnClass As New SqlParameter("@CssOnClass", SqlDbType.NVarChar, 50)
                ParamCssOnClass.Value = CssOnClass
                myCommand.Parameters.Add(ParamCssOnClass)

                Dim ParamCellvAlign As New SqlParameter("@CellvAlign", SqlDbType.Int, 4)
                ParamCellvAlign.Value = CellvAlign
                myCommand.Parameters.Add(ParamCellvAlign)

                Dim ParamShowTitle As New SqlParameter("@ShowTitle", SqlDbType.Bit, 1)
                ParamShowTitle.Value = Math.Abs(CType(ShowTitle, Integer))
                myCommand.Parameters.Add(ParamShowTitle)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return False
            End Try

        End Function

        Public Function FlipStatusItemRelease(ByVal IDStatusItem As Integer) As Integer
            Try
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_FlipStatusItemRelease", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure


                Dim ParamIDStatusItem As New SqlParameter("@IDStatusItem", SqlDbType.Int, 4)
                ParamIDStatusItem.Value = IDStatusItem
                myCommand.Parameters.Add(ParamIDStatusItem)

                Dim ParamRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                ParamRelease.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(ParamRelease)

                myConnection.Open()
                myCommand.ExecuteNonQuery()
                myConnection.Close()

                Return CType(ParamRelease.Value, Integer)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function

        Public Function CopyStatusItem(ByVal IDStatusItem As Integer) As Integer
            Try
                Dim myConnection As New SqlConnection(mConnection)
                Dim myCommand As New SqlCommand("lgk_CopyStatusItem", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure


                Dim ParamIDStatusItem As New SqlParameter("@IDStatusItem", SqlDbType.Int, 4)
                ParamIDStatusItem.Value = IDStatusItem
                myCommand.Parameters.Add(ParamIDStatusItem)

                Dim ParamNew_IDStatusItem As New SqlParameter("@New_IDStatusItem", SqlDbType.Int, 4)
                ParamNew_IDStatusItem.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(ParamNew_IDStatusItem)

                myConnection.Open()
                myCommand.ExecuteNonQuery()
                myConnection.Close()

                Return CType(ParamNew_IDStatusItem.Value, Integer)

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
        ''' This method has no Catch block, so connection and SQL errors reach the caller directly
        ''' instead of going through ThrowErrors or publishing. It returns 0 when the item has no
        ''' bar.
        ''' </summary>
        Public Function GetStatusBarByStatusItem(ByVal IDStatusItem As Integer) As Integer
            '
            ' Create Instance of Connection and Command Object
            '
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_GetStatusBarByStatusItem", myConnection)

            ' Mark the Command as a SPROC
            ' Add Parameters to SPROC
            With myCommand
                .CommandType = CommandType.StoredProcedure
                ' No size is given for this input; for SqlDbType.Int the size is fixed by the
                ' type, so the 4 used elsewhere changes nothing.
                .Parameters.Add(New SqlParameter("@IDStatusItem", SqlDbType.Int))
                .Parameters("@IDStatusItem").Value = IDStatusItem
                ' Parameters.Add returns the parameter it added, which lets Direction be set in
                ' the same statement.
                .Parameters.Add(New SqlParameter("@StatusBarID", SqlDbType.Int, 4)).Direction = ParameterDirection.Output
            End With
            '
            ' Execute the command
            '
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            ' A NULL from the procedure arrives as DBNull.Value, and Nothing covers a value never
            ' set; either maps to 0. Both tests are reference comparisons, so And evaluating both
            ' of them raises nothing.
            If Not myCommand.Parameters("@StatusBarID").Value Is Nothing And Not myCommand.Parameters("@StatusBarID").Value Is System.DBNull.Value Then
                Return CType(myCommand.Parameters("@StatusBarID").Value, Integer)
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' No return value and no Catch, so a failed reorder throws to the caller.
        ''' </summary>
        Public Sub UpdateItemOrder(ByVal IDStatusItem As Integer, ByVal SortOrder As Integer)
            '
            ' Create Instance of Connection and Command Object
            '
            Dim myConnection As New SqlConnection(mConnection)
            ' Sends only the item ID and its new SortOrder, unlike the full column set of
            ' UpdateStatusItem, so a reorder does not depend on the caller holding the item's
            ' other fields.
            Dim myCommand As New SqlCommand("lgk_UpdateStatusItemOrder", myConnection)
            '
            ' Mark the Command as a SPROC
            '
            myCommand.CommandType = CommandType.StoredProcedure
            '
            ' Add Parameters to SPROC
            '
            Dim ParamIDStatusItem As New SqlParameter("@IDStatusItem", SqlDbType.Int, 4)
            ParamIDStatusItem.Value = IDStatusItem
            myCommand.Parameters.Add(ParamIDStatusItem)
            '
            ' Add Parameters to SPROC
            '
            Dim ParamSortOrder As New SqlParameter("@SortOrder", SqlDbType.Int, 4)
            ParamSortOrder.Value = SortOrder
            myCommand.Parameters.Add(ParamSortOrder)
            '
            ' Execute the command
            '
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        End Sub

        ''' <summary>
        ''' Reader form of the item list for one bar; ShowAll goes to the procedure as bit 1 or 0,
        ''' and the procedure decides which items that includes.
        ''' </summary>
        Public Function GetStatusItemSR(ByVal StatusBarID As Integer, Optional ByVal ShowAll As Boolean = False) As SqlDataReader
            ' 
            ' Create Instance of Connection and Command Object
            '
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_GetStatusItems", myConnection)
            '
            ' Mark the Command as a SPROC
            '
            myCommand.CommandType = CommandType.StoredProcedure
            '
            ' Add Parameters to SPROC
            '
            Dim ParamStatusBarID As New SqlParameter("@StatusBarID", SqlDbType.Int, 4)
            ParamStatusBarID.Value = StatusBarID
            myCommand.Parameters.Add(ParamStatusBarID)

            Dim ParamShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            ' Same -1-to-1 conversion as the Bit parameters in AddStatusItem, so True is sent as
            ' 1.
            ParamShowAll.Value = Math.Abs(CType(ShowAll, Integer))
            myCommand.Parameters.Add(ParamShowAll)

            '
            ' Execute the command
            '
            myConnection.Open()
            ' The caller owns the open reader and must close it to release the connection.
            '
            ' Return the datareader 
            '
            Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)
        End Function

        ''' <summary>
        ''' Buffered form of the same lgk_GetStatusItems call and the source GetStatusItemOBJ reads
        ''' from. There is no Try, so errors reach the caller; through GetStatusItemOBJ they end in
        ''' its Catch.
        ''' </summary>
        Public Function GetStatusItemDS(ByVal StatusBarID As Integer, Optional ByVal ShowAll As Boolean = False) As DataSet
            ' 
            ' Create Instance of Connection and Command Object
            '
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlDataAdapter("lgk_GetStatusItems", myConnection)
            '
            ' Mark the Command as a SPROC
            '
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            '
            ' Add Parameters to SPROC
            '
            Dim ParamStatusBarID As New SqlParameter("@StatusBarID", SqlDbType.Int, 4)
            ParamStatusBarID.Value = StatusBarID
            myCommand.SelectCommand.Parameters.Add(ParamStatusBarID)

            Dim ParamShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            ParamShowAll.Value = Math.Abs(CType(ShowAll, Integer))
            myCommand.SelectCommand.Parameters.Add(ParamShowAll)

            Dim result As New DataSet()
            ' Fill opens and closes the connection itself, and the procedure's first result set
            ' becomes Tables(0).
            myCommand.Fill(result)
            '
            ' Return the dataset 
            '
            myConnection.Close()

            Return result
        End Function

        ''' <summary>
        ''' Reader over the same single-item procedure used by GetSingleStatusItemOBJ and
        ''' GetSingleStatusItemDS; with no Catch, errors go straight to the caller.
        ''' </summary>
        Public Function GetSingleStatusItem(ByVal IDStatusItem As Integer) As SqlDataReader
            ' 
            ' Create Instance of Connection and Command Object
            '
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_GetSingleStatusItem", myConnection)
            '
            ' Mark the Command as a SPROC
            '
            myCommand.CommandType = CommandType.StoredProcedure
            '
            ' Add Parameters to SPROC
            '
            Dim ParamIDStatusItem As New SqlParameter("@IDStatusItem", SqlDbType.Int, 4)
            ParamIDStatusItem.Value = IDStatusItem
            myCommand.Parameters.Add(ParamIDStatusItem)
            '
            ' Execute the command
            '
            myConnection.Open()
            ' The caller closes the reader, and that closes the connection. An unknown key gives
            ' an empty reader.
            '
            ' Return the datareader 
            '
            Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)
        End Function

        ''' <summary>
        ''' Fetches by bar ID everything lgk_GetStatusComplete returns into one DataSet; each result
        ''' set becomes its own table, named Table, Table1 and so on, in the order the procedure
        ''' emits them.
        ''' </summary>
        Public Function GetCompleteStatusBar(ByVal IDStatusBar As Integer, Optional ByVal Release As Boolean = False) As DataSet

            ' Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlDataAdapter("lgk_GetStatusComplete", myConnection)

            ' Mark the Command as a SPROC
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

            ' Add Parameters to SPROC
            Dim ParamIDStatusBar As New SqlParameter("@IDStatusBar", SqlDbType.Int, 4)
            ParamIDStatusBar.Value = IDStatusBar
            myCommand.SelectCommand.Parameters.Add(ParamIDStatusBar)

            Dim ParamRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            ' CType(True, Integer) is -1, so Math.Abs makes the sent value 1 and False sends 0.
            ' This parameter is SqlDbType.Int, not Bit as in the item list methods.
            ParamRelease.Value = Math.Abs(CType(Release, Integer))
            myCommand.SelectCommand.Parameters.Add(ParamRelease)

            Dim myDataSet As New DataSet()
            ' Fill opens and closes the connection itself; with no Try, any failure propagates to
            ' the caller.
            myCommand.Fill(myDataSet)
            ' Return the dataset 
            myConnection.Close()
            Return myDataSet

        End Function
#End Region

    End Class
End Namespace
