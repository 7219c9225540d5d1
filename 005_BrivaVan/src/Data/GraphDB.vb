Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data

    ''' <summary>
    ''' The attribute names the provider that LicenseManager.Validate consults in the constructor;
    ''' removing it changes how, or whether, a license can be granted for this class.
    ''' </summary>
    <System.ComponentModel.LicenseProvider(GetType(Xheo.Licensing.ExtendedLicenseProvider))> _
    Public Class GraphDB
        Inherits beldaVan.Data.Base
        ''' <summary>
        ''' Holds the license granted in the constructor until Dispose releases it; it is Nothing
        ''' only after disposal or if validation produced none.
        ''' </summary>
        Dim _license As System.ComponentModel.License = Nothing

        ''' <summary>
        ''' Releases the license only on an explicit dispose (disposing True), not on a
        ''' finalizer-style call, because the license is a managed object that may already be gone
        ''' during finalization.
        ''' </summary>
        Protected Overloads Sub Dispose(ByVal disposing As Boolean)

            ' Managed resources are touched only on this path; with disposing False nothing here
            ' runs.
            If disposing Then
                'Dispose of resources held by this instance.
                If Not _license Is Nothing Then
                    _license.Dispose()
                    ' Clearing the field after disposing makes a second Dispose(True) call a no-op
                    ' instead of disposing the same license twice.
                    _license = Nothing
                End If
            End If

        End Sub

        'Constructor
        Public Sub New(ByVal theConnection As String)
            ' VB requires the base constructor call to come first. The license check that follows
            ' then runs on every construction; LicenseManager.Validate throws a LicenseException
            ' when no valid license can be granted, so an unlicensed caller never gets an
            ' instance.
            MyBase.New(theConnection)

            '// new license
            _license = System.ComponentModel.LicenseManager.Validate(GetType(GraphDB), Me)

        End Sub


        ' Delete a Graph
        Public Function DeleteGraph(ByVal IDGraph As Integer) As Boolean
            ' Success is the default; only the catch below turns the result to False, so True
            ' means only that no exception occurred, not that a row existed to delete.
            DeleteGraph = True

            Try
                Dim myConnection As New SqlClient.SqlConnection(mConnection)
                Dim myCommand As New SqlClient.SqlCommand("lgk_DeleteGraph", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                ' Size 4 is the byte width of an SQL int; every integer parameter in this class is
                ' declared the same way.
                Dim parGraph As New SqlClient.SqlParameter("@IDGraph", SqlDbType.Int, 4)
                parGraph.Value = IDGraph
                myCommand.Parameters.Add(parGraph)

                myConnection.Open()
                ' The connection is opened here and handed on with the command to
                ' ExecuteNonQueryAndClose; the row count it produces is not examined.
                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                ' Shared error pattern used throughout: with ThrowErrors set the exception goes to
                ' RaiseError together with this instance, otherwise it is published through the
                ' exception management block and swallowed. When that handling returns, the method
                ' falls through to its failure value on the next line.
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' False is the only failure signal a caller gets from this method when errors are
                ' being published rather than raised.
                DeleteGraph = False
            End Try
        End Function

        'Save a collection of Graphs
        Public Function SaveAllGraph(ByRef objGraph() As Transport.Graph) As Integer
            Dim objSingleGraph As Transport.Graph
            Dim retVal As Integer
            ' -1 distinguishes "no array given" from 0, which means an array was given but nothing
            ' in it saved with a positive result.
            SaveAllGraph = -1

            If objGraph Is Nothing Then Return SaveAllGraph
            ' From here the function's value doubles as a running count of successful saves.
            SaveAllGraph = 0

            Try
                ' Each element goes through SaveGraph, so elements with IDGraph of zero or less
                ' are inserted and the rest are updated; a Nothing element makes SaveGraph return
                ' 0 and is simply not counted.
                For Each objSingleGraph In objGraph
                    retVal = SaveGraph(objSingleGraph)
                    ' SaveGraph returns the record's ID on success and 0 on failure. Example: four
                    ' graphs where the third fails to update give results like 12, 13, 0, 15 and a
                    ' count of 3.
                    If retVal > 0 Then SaveAllGraph += 1
                Next

            Catch ex As Exception
                ' If an exception escapes the loop and the handling returns, the count already
                ' accumulated is returned, so the caller sees how many were saved before the
                ' failure.
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            End Try

        End Function

        'Get a single Graph object
        Public Function GetSingleGraphOBJ(ByVal IDGraph As Integer) As Transport.Graph
            ' Maps the first row from lgk_GetSingleGraph onto a new Transport.Graph. It returns
            ' Nothing when no row comes back or any step fails, so callers must check for Nothing
            ' before use.
            Try
                Dim myConnection As New SqlClient.SqlConnection(mConnection)
                Dim myCommand As New SqlClient.SqlCommand("lgk_GetSingleGraph", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim parGraph As New SqlClient.SqlParameter("@IDGraph", SqlDbType.Int, 4)
                parGraph.Value = IDGraph
                myCommand.Parameters.Add(parGraph)

                myConnection.Open()
                ' CommandBehavior.CloseConnection ties the connection's lifetime to the reader, so
                ' closing the reader in the Finally below also closes the connection opened above.
                Dim dr As SqlClient.SqlDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)

                ' The function value has not been assigned yet, so this early exit returns
                ' Nothing.
                If dr Is Nothing Then Return GetSingleGraphOBJ
                Try
                ' Only the first row is read; any further rows are ignored. With no row the value
                ' stays Nothing.
                If dr.Read Then
                    GetSingleGraphOBJ = New Transport.Graph
                    ' Each column is read by name and converted with CType. A database NULL in any
                    ' of these columns arrives as DBNull, and CType to Integer, Date, String or
                    ' Boolean then throws, which lands in the outer catch and yields Nothing.
                    GetSingleGraphOBJ.IDGraph = CType(dr("IDGraph"), Integer)
                    GetSingleGraphOBJ.CreatedByUsersID = CType(dr("CreatedByUsersID"), Integer)
                    GetSingleGraphOBJ.CreatedDate = CType(dr("CreatedDate"), Date)
                    GetSingleGraphOBJ.Title = CType(dr("Title"), String)
                    GetSingleGraphOBJ.DisplayTitle = CType(dr("DisplayTitle"), String)
                    GetSingleGraphOBJ.PortalID = CType(dr("PortalID"), Integer)
                    GetSingleGraphOBJ.numElements = CType(dr("numElements"), Integer)
                    GetSingleGraphOBJ.ShowPaging = CType(dr("ShowPaging"), Boolean)
                    GetSingleGraphOBJ.ShowGraph = CType(dr("ShowGraph"), Integer)
                    GetSingleGraphOBJ.ShowData = CType(dr("ShowData"), Integer)
                    GetSingleGraphOBJ.cssHighlight = CType(dr("cssHighlight"), String)
                    GetSingleGraphOBJ.Release = CType(dr("Release"), Integer)
                    GetSingleGraphOBJ.LastUpdated = CType(dr("LastUpdated"), Date)
                    GetSingleGraphOBJ.GraphWidth = CType(dr("GraphWidth"), Integer)
                    GetSingleGraphOBJ.GraphHeight = CType(dr("GraphHeight"), Integer)
                    GetSingleGraphOBJ.GraphType = CType(dr("GraphType"), Integer)
                    GetSingleGraphOBJ.LegendMode = CType(dr("LegendMode"), Integer)
                    GetSingleGraphOBJ.LegendFormat = CType(dr("LegendFormat"), String)
                    GetSingleGraphOBJ.GraphScroll = CType(dr("GraphScroll"), Integer)
                    GetSingleGraphOBJ.GraphColor = CType(dr("GraphColor"), String)
                    GetSingleGraphOBJ.ChartPeriod = CType(dr("ChartPeriod"), Integer)
                    GetSingleGraphOBJ.OutputType = CType(dr("OutputType"), Integer)
                    GetSingleGraphOBJ.Footer = CType(dr("Footer"), String)
                End If
                Finally
                    ' Runs whether mapping succeeds or throws, so the reader and, through
                    ' CloseConnection, its connection are released before any exception reaches
                    ' the outer catch.
                    If Not dr Is Nothing Then dr.Close()
                End Try

            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' Discards a half-filled object if mapping failed partway, so callers never see a
                ' Graph with only some fields set.
                GetSingleGraphOBJ = Nothing
            End Try
        End Function

        ' Get a single Graph dataset
        Public Function GetSingleGraphDS(ByVal IDGraph As Integer) As DataSet
            Try
                Dim myConnection As New SqlClient.SqlConnection(mConnection)
                ' The adapter gets the same procedure as GetSingleGraphOBJ but returns the raw
                ' rows as a DataSet instead of a mapped object.
                Dim myCommand As New SqlClient.SqlDataAdapter("lgk_GetSingleGraph", myConnection)
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim parGraph As New SqlClient.SqlParameter("@IDGraph", SqlDbType.Int, 4)
                parGraph.Value = IDGraph
                myCommand.SelectCommand.Parameters.Add(parGraph)

                Dim result As New DataSet
                ' Fill opens the still-closed connection itself and closes it again when done, so
                ' no explicit Open is needed before it.
                myCommand.Fill(result)
                ' The connection is already closed after Fill; this call only makes sure of it.
                myConnection.Close()
                Return result

            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' On failure callers still receive a DataSet with one table, named "blank" and
                ' having no columns or rows, so code that reads Tables(0) finds an empty table
                ' instead of an index error.
                Dim dt As New DataTable("blank")
                Dim ds As New DataSet
                ds.Tables.Add(dt)
                Return ds
            End Try
        End Function

        'Save a Graph
        Public Function SaveGraph(ByRef objGraph As Transport.Graph) As Integer
            ' 0 is the failure result throughout; the caller gets a positive ID only when the
            ' insert or update succeeds.
            SaveGraph = 0

            ' A Nothing object is treated as a failed save, not as an error, and nothing is raised
            ' or published.
            If objGraph Is Nothing Then Return SaveGraph

            Try
                ' IDGraph of zero or less selects AddGraph; anything greater selects UpdateGraph,
                ' which returns IDGraph unchanged on success and leaves the result at 0 on
                ' failure. LastUpdated on the object is never sent, because both procedures are
                ' stamped with today's date.
                If objGraph.IDGraph <= 0 Then
                    ' Adding a Graph
                    SaveGraph = AddGraph(objGraph.CreatedByUsersID, objGraph.CreatedDate, objGraph.Title, objGraph.DisplayTitle, objGraph.PortalID, objGraph.numElements, objGraph.ShowPaging, objGraph.ShowGraph, objGraph.ShowData, objGraph.cssHighlight, objGraph.Release, objGraph.GraphWidth, objGraph.GraphHeight, objGraph.GraphType, objGraph.LegendMode, objGraph.LegendFormat, objGraph.GraphScroll, objGraph.GraphColor, objGraph.ChartPeriod, objGraph.OutputType, objGraph.Footer)
                    ' Writes the new ID back so a later save of the same object updates instead of
                    ' inserting again. Example: an object with IDGraph 0 whose insert returns 57
                    ' leaves with IDGraph 57 and the function returns 57; a failed insert returns
                    ' 0, the ID stays 0, and the next save tries another insert.
                    objGraph.IDGraph = SaveGraph
                Else
                    'Updating a Graph
                    If UpdateGraph(objGraph.IDGraph, objGraph.CreatedByUsersID, objGraph.CreatedDate, objGraph.Title, objGraph.DisplayTitle, objGraph.PortalID, objGraph.numElements, objGraph.ShowPaging, objGraph.ShowGraph, objGraph.ShowData, objGraph.cssHighlight, objGraph.Release, objGraph.GraphWidth, objGraph.GraphHeight, objGraph.GraphType, objGraph.LegendMode, objGraph.LegendFormat, objGraph.GraphScroll, objGraph.GraphColor, objGraph.ChartPeriod, objGraph.OutputType, objGraph.Footer) Then SaveGraph = objGraph.IDGraph
                End If

            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' Resets the result in case the exception came after a value was assigned, so a
                ' failed save never reports an ID.
                SaveGraph = 0
            End Try
        End Function

        'Get an array of Graph Objects
        Public Function GetGraphOBJ(Optional ByVal PortalID As Int32 = -1) As Transport.Graph()
            ' Builds an array of graphs for a portal from GetGraphDS; -1 is the default PortalID
            ' and is passed to lgk_GetGraph unchanged.
            Try
                ' GetGraphDS has no handler of its own, so a database error there surfaces in this
                ' method's catch and yields Nothing.
                Dim ds As DataSet = GetGraphDS(PortalID)
                ' Only the first result table of lgk_GetGraph is used.
                Dim dv As New DataView(ds.Tables(0))

                ' An empty result returns Nothing, not a zero-length array, so callers must test
                ' for Nothing before looping.
                If dv.Count > 0 Then
                    ' VB array bounds are inclusive, so dv.Count - 1 as the upper bound gives
                    ' exactly one slot per row; for 3 rows the indices are 0 to 2.
                    Dim colGraph(dv.Count - 1) As Transport.Graph
                    Dim horgCounter As Integer = 0
                    Dim drv As DataRowView
                    For Each drv In dv
                        ' The arguments are positional and must stay in the order of the
                        ' Transport.Graph constructor's parameters, 23 values including
                        ' LastUpdated. A NULL in any column makes its CType throw and the whole
                        ' call returns Nothing, not a partial array.
                        colGraph(horgCounter) = New Transport.Graph(CType(drv("IDGraph"), Integer), CType(drv("CreatedByUsersID"), Integer), CType(drv("CreatedDate"), Date), CType(drv("Title"), String), CType(drv("DisplayTitle"), String), CType(drv("PortalID"), Integer), CType(drv("numElements"), Integer), CType(drv("ShowPaging"), Boolean), CType(drv("ShowGraph"), Integer), CType(drv("ShowData"), Integer), CType(drv("cssHighlight"), String), CType(drv("Release"), Integer), CType(drv("LastUpdated"), Date), CType(drv("GraphWidth"), Integer), CType(drv("GraphHeight"), Integer), CType(drv("GraphType"), Integer), CType(drv("LegendMode"), Integer), CType(drv("LegendFormat"), String), CType(drv("GraphScroll"), Integer), CType(drv("GraphColor"), String), CType(drv("ChartPeriod"), Integer), CType(drv("OutputType"), Integer), CType(drv("Footer"), String))
                        horgCounter += 1
                    Next
                    Return colGraph
                Else
                    ' Reached only when the query succeeded with no rows.
                    Return Nothing
                End If

            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                Return Nothing
            End Try
        End Function
        'Adding a Graph
        Public Function AddGraph(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal DisplayTitle As String, ByVal PortalID As Integer, ByVal numElements As Integer, ByVal ShowPaging As Boolean, ByVal ShowGraph As Integer, ByVal ShowData As Integer, ByVal cssHighlight As String, ByVal Release As Integer, ByVal GraphWidth As Integer, ByVal GraphHeight As Integer, ByVal GraphType As Integer, ByVal LegendMode As Integer, ByVal LegendFormat As String, ByVal GraphScroll As Integer, ByVal GraphColor As String, ByVal ChartPeriod As Integer, ByVal OutputType As Integer, ByVal Footer As String) As Integer
            ' Inserts one graph through lgk_AddGraph and returns the ID the procedure reports in
            ' its @IDGraph output, or 0 when anything fails.
            Try
                Dim myConnection As New SqlClient.SqlConnection(mConnection)
                Dim myCommand As New SqlClient.SqlCommand("lgk_AddGraph", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                ' An output parameter has no value to send; the procedure fills it, and it is read
                ' only after the command has run.
                Dim parGraphID As New SqlClient.SqlParameter("@IDGraph", SqlDbType.Int, 4)
                parGraphID.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parGraphID)

                Dim parCreatedByUsersID As New SqlClient.SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                parCreatedByUsersID.Value = CreatedByUsersID
                myCommand.Parameters.Add(parCreatedByUsersID)

                ' CreatedDate is sent as supplied by the caller, unlike LastUpdated further down,
                ' which is always set here.
                Dim parCreatedDate As New SqlClient.SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                parCreatedDate.Value = CreatedDate
                myCommand.Parameters.Add(parCreatedDate)

                ' The declared Size limits how many characters are sent: 150 for the titles and
                ' footer, 50 for cssHighlight and LegendFormat, 6 for GraphColor. SqlClient cuts
                ' longer input strings to that length instead of failing. A string argument that
                ' is Nothing sets Value to Nothing, which SqlClient treats as an unsupplied
                ' parameter rather than a database NULL.
                Dim parTitle As New SqlClient.SqlParameter("@Title", SqlDbType.NVarChar, 150)
                parTitle.Value = Title
                myCommand.Parameters.Add(parTitle)

                Dim parDisplayTitle As New SqlClient.SqlParameter("@DisplayTitle", SqlDbType.NVarChar, 150)
                parDisplayTitle.Value = DisplayTitle
                myCommand.Parameters.Add(parDisplayTitle)

                Dim parPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
                parPortalID.Value = PortalID
                myCommand.Parameters.Add(parPortalID)

                Dim parnumElements As New SqlClient.SqlParameter("@numElements", SqlDbType.Int, 4)
                parnumElements.Value = numElements
                myCommand.Parameters.Add(parnumElements)

                ' SQL bit needs 0 or 1, while CInt(True) is -1 in VB. Math.Abs maps True to 1 and
                ' False to 0.
                Dim parShowPaging As New SqlClient.SqlParameter("@ShowPaging", SqlDbType.Bit, 1)
                parShowPaging.Value = Math.Abs(CInt(ShowPaging))
                myCommand.Parameters.Add(parShowPaging)

                Dim parShowGraph As New SqlClient.SqlParameter("@ShowGraph", SqlDbType.Int, 4)
                parShowGraph.Value = ShowGraph
                myCommand.Parameters.Add(parShowGraph)

                Dim parShowData As New SqlClient.SqlParameter("@ShowData", SqlDbType.Int, 4)
                parShowData.Value = ShowData
                myCommand.Parameters.Add(parShowData)

                Dim parcssHighlight As New SqlClient.SqlParameter("@cssHighlight", SqlDbType.NVarChar, 50)
                parcssHighlight.Value = cssHighlight
                myCommand.Parameters.Add(parcssHighlight)

                Dim parRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                parRelease.Value = Release
                myCommand.Parameters.Add(parRelease)

                ' DateTime.Today is the current local date at midnight, so a save at 15:40 records
                ' that day at 00:00 and the time of day is lost.
                Dim parLastUpdated As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                parLastUpdated.Value = System.DateTime.Today
                myCommand.Parameters.Add(parLastUpdated)

                Dim parGraphWidth As New SqlClient.SqlParameter("@GraphWidth", SqlDbType.Int, 4)
                parGraphWidth.Value = GraphWidth
                myCommand.Parameters.Add(parGraphWidth)

                Dim parGraphHeight As New SqlClient.SqlParameter("@GraphHeight", SqlDbType.Int, 4)
                parGraphHeight.Value = GraphHeight
                myCommand.Parameters.Add(parGraphHeight)

                Dim parGraphType As New SqlClient.SqlParameter("@GraphType", SqlDbType.Int, 4)
                parGraphType.Value = GraphType
                myCommand.Parameters.Add(parGraphType)

                Dim parLegendMode As New SqlClient.SqlParameter("@LegendMode", SqlDbType.Int, 4)
                parLegendMode.Value = LegendMode
                myCommand.Parameters.Add(parLegendMode)

                Dim parLegendFormat As New SqlClient.SqlParameter("@LegendFormat", SqlDbType.NVarChar, 50)
                parLegendFormat.Value = LegendFormat
                myCommand.Parameters.Add(parLegendFormat)

                Dim parGraphScroll As New SqlClient.SqlParameter("@GraphScroll", SqlDbType.Int, 4)
                parGraphScroll.Value = GraphScroll
                myCommand.Parameters.Add(parGraphScroll)

                ' Only six characters of GraphColor reach the procedure; any characters past the
                ' sixth are dropped.
                Dim parGraphColor As New SqlClient.SqlParameter("@GraphColor", SqlDbType.NVarChar, 6)
                parGraphColor.Value = GraphColor
                myCommand.Parameters.Add(parGraphColor)

                Dim parChartPeriod As New SqlClient.SqlParameter("@ChartPeriod", SqlDbType.Int, 4)
                parChartPeriod.Value = ChartPeriod
                myCommand.Parameters.Add(parChartPeriod)

                Dim parOutputType As New SqlClient.SqlParameter("@OutputType", SqlDbType.Int, 4)
                parOutputType.Value = OutputType
                myCommand.Parameters.Add(parOutputType)

                Dim parFooter As New SqlClient.SqlParameter("@Footer", SqlDbType.NVarChar, 150)
                parFooter.Value = Footer
                myCommand.Parameters.Add(parFooter)

                ' The connection is opened only after every parameter is built, so it stays open
                ' as briefly as possible before ExecuteNonQueryAndClose runs the insert.
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' Value is an Object and is converted to Integer on return. If the procedure
                ' leaves the output NULL, that conversion of DBNull throws and the catch returns
                ' 0.
                Return parGraphID.Value

            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' 0 is the failure signal SaveGraph relies on when it decides whether a new ID was
                ' issued.
                Return 0
            End Try
        End Function
        'Update a Graph
        Public Function UpdateGraph(ByVal IDGraph As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal DisplayTitle As String, ByVal PortalID As Integer, ByVal numElements As Integer, ByVal ShowPaging As Boolean, ByVal ShowGraph As Integer, ByVal ShowData As Integer, ByVal cssHighlight As String, ByVal Release As Integer, ByVal GraphWidth As Integer, ByVal GraphHeight As Integer, ByVal GraphType As Integer, ByVal LegendMode As Integer, ByVal LegendFormat As String, ByVal GraphScroll As Integer, ByVal GraphColor As String, ByVal ChartPeriod As Integer, ByVal OutputType As Integer, ByVal Footer As String) As Boolean
            ' Sends every field for the row IDGraph to lgk_UpdateGraph. It returns True unless an
            ' exception occurs; it does not report whether any row actually matched.
            UpdateGraph = True

            Try
                Dim myConnection As New SqlClient.SqlConnection(mConnection)
                Dim myCommand As New SqlClient.SqlCommand("lgk_UpdateGraph", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                ' Unlike AddGraph, @IDGraph here is an input that selects the row; the parameter
                ' list otherwise matches AddGraph field for field.
                Dim parGraphID As New SqlClient.SqlParameter("@IDGraph", SqlDbType.Int, 4)
                parGraphID.Value = IDGraph
                myCommand.Parameters.Add(parGraphID)

                Dim parCreatedByUsersID As New SqlClient.SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                parCreatedByUsersID.Value = CreatedByUsersID
                myCommand.Parameters.Add(parCreatedByUsersID)

                Dim parCreatedDate As New SqlClient.SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                parCreatedDate.Value = CreatedDate
                myCommand.Parameters.Add(parCreatedDate)

                Dim parTitle As New SqlClient.SqlParameter("@Title", SqlDbType.NVarChar, 150)
                parTitle.Value = Title
                myCommand.Parameters.Add(parTitle)

                Dim parDisplayTitle As New SqlClient.SqlParameter("@DisplayTitle", SqlDbType.NVarChar, 150)
                parDisplayTitle.Value = DisplayTitle
                myCommand.Parameters.Add(parDisplayTitle)

                Dim parPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
                parPortalID.Value = PortalID
                myCommand.Parameters.Add(parPortalID)

                Dim parnumElements As New SqlClient.SqlParameter("@numElements", SqlDbType.Int, 4)
                parnumElements.Value = numElements
                myCommand.Parameters.Add(parnumElements)

                Dim parShowPaging As New SqlClient.SqlParameter("@ShowPaging", SqlDbType.Bit, 1)
                parShowPaging.Value = Math.Abs(CInt(ShowPaging))
                myCommand.Parameters.Add(parShowPaging)

                Dim parShowGraph As New SqlClient.SqlParameter("@ShowGraph", SqlDbType.Int, 4)
                parShowGraph.Value = ShowGraph
                myCommand.Parameters.Add(parShowGraph)

                Dim parShowData As New SqlClient.SqlParameter("@ShowData", SqlDbType.Int, 4)
                parShowData.Value = ShowData
                myCommand.Parameters.Add(parShowData)

                Dim parcssHighlight As New SqlClient.SqlParameter("@cssHighlight", SqlDbType.NVarChar, 50)
                parcssHighlight.Value = cssHighlight
                myCommand.Parameters.Add(parcssHighlight)

                Dim parRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                parRelease.Value = Release
                myCommand.Parameters.Add(parRelease)

                ' The update also stamps today's date at midnight, whatever LastUpdated the
                ' caller's object holds.
                Dim parLastUpdated As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                parLastUpdated.Value = System.DateTime.Today
                myCommand.Parameters.Add(parLastUpdated)

                Dim parGraphWidth As New SqlClient.SqlParameter("@GraphWidth", SqlDbType.Int, 4)
                parGraphWidth.Value = GraphWidth
                myCommand.Parameters.Add(parGraphWidth)

                Dim parGraphHeight As New SqlClient.SqlParameter("@GraphHeight", SqlDbType.Int, 4)
                parGraphHeight.Value = GraphHeight
                myCommand.Parameters.Add(parGraphHeight)

                Dim parGraphType As New SqlClient.SqlParameter("@GraphType", SqlDbType.Int, 4)
                parGraphType.Value = GraphType
                myCommand.Parameters.Add(parGraphType)

                Dim parLegendMode As New SqlClient.SqlParameter("@LegendMode", SqlDbType.Int, 4)
                parLegendMode.Value = LegendMode
                myCommand.Parameters.Add(parLegendMode)

                Dim parLegendFormat As New SqlClient.SqlParameter("@LegendFormat", SqlDbType.NVarChar, 50)
                parLegendFormat.Value = LegendFormat
                myCommand.Parameters.Add(parLegendFormat)

                Dim parGraphScroll As New SqlClient.SqlParameter("@GraphScroll", SqlDbType.Int, 4)
                parGraphScroll.Value = GraphScroll
                myCommand.Parameters.Add(parGraphScroll)

                Dim parGraphColor As New SqlClient.SqlParameter("@GraphColor", SqlDbType.NVarChar, 6)
                parGraphColor.Value = GraphColor
                myCommand.Parameters.Add(parGraphColor)

                Dim parChartPeriod As New SqlClient.SqlParameter("@ChartPeriod", SqlDbType.Int, 4)
                parChartPeriod.Value = ChartPeriod
                myCommand.Parameters.Add(parChartPeriod)

                Dim parOutputType As New SqlClient.SqlParameter("@OutputType", SqlDbType.Int, 4)
                parOutputType.Value = OutputType
                myCommand.Parameters.Add(parOutputType)

                Dim parFooter As New SqlClient.SqlParameter("@Footer", SqlDbType.NVarChar, 150)
                parFooter.Value = Footer
                myCommand.Parameters.Add(parFooter)

                myConnection.Open()
                ' The result of ExecuteNonQueryAndClose is discarded, so an ID that matches no row
                ' still leaves the result True.
                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' False is returned only when the handling of an exception returns control.
                UpdateGraph = False
            End Try
        End Function
        'Flip the Release value of the Graph
        Public Function FlipGraphRelease(ByVal IDGraph As Integer) As Integer
            ' Has no Try block, so a failed connection or procedure call always propagates to the
            ' caller, whatever ThrowErrors says.
            Dim myConnection As New SqlClient.SqlConnection(mConnection)
            Dim myCommand As New SqlClient.SqlCommand("lgk_FlipGraphRelease", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parGraphID As New SqlClient.SqlParameter("@IDGraph", SqlDbType.Int, 4)
            parGraphID.Value = IDGraph
            myCommand.Parameters.Add(parGraphID)

            ' The procedure reports the resulting Release value through this output parameter;
            ' nothing is sent in it.
            Dim parRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
            parRelease.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parRelease)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            ' Returns the Release value as the procedure set it, converted from Object to Integer.
            ' A NULL output makes that conversion throw to the caller.
            Return parRelease.Value
        End Function
        Public Function CopyGraph(ByVal IDGraph As Integer) As Integer
            Dim myConnection As New SqlClient.SqlConnection(mConnection)
            Dim myCommand As New SqlClient.SqlCommand("lgk_CopyGraph", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parGraphID As New SqlClient.SqlParameter("@IDGraph", SqlDbType.Int, 4)
            parGraphID.Value = IDGraph
            myCommand.Parameters.Add(parGraphID)

            ' The new record's ID comes back only through this output, which is readable only
            ' after the command has run.
            Dim parNewGraphID As New SqlClient.SqlParameter("@New_IDGraph", SqlDbType.Int, 4)
            parNewGraphID.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parNewGraphID)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            ' The Object output is converted to Integer on return; a NULL output makes that
            ' conversion throw to the caller.
            Return parNewGraphID.Value
        End Function

        'Get a collection of Graphs
        Public Function GetGraphSR(Optional ByVal PortalID As Int32 = -1) As SqlClient.SqlDataReader
            ' Returns lgk_GetGraph's rows as a live reader instead of a DataSet; the same
            ' procedure and parameter serve GetGraphDS and, through it, GetGraphOBJ.
            Dim myConnection As New SqlClient.SqlConnection(mConnection)
            Dim myCommand As New SqlClient.SqlCommand("lgk_GetGraph", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            ' -1 is the default and is sent unchanged; how the procedure treats it is up to
            ' lgk_GetGraph.
            Dim parPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
            parPortalID.Value = PortalID
            myCommand.Parameters.Add(parPortalID)

            myConnection.Open()
            ' The caller owns the returned reader and must close it; because of CloseConnection,
            ' that also closes the connection opened here. Any error still reaches the caller
            ' whatever ThrowErrors is set to.

            Return ExecuteReaderOrClose(myCommand)
        End Function
        ''' <summary>
        ''' Fills a DataSet from lgk_GetGraph. With no Try block, any error reaches the caller
        ''' directly, which GetGraphOBJ relies on to route errors through its own handler.
        ''' </summary>
        Public Function GetGraphDS(Optional ByVal PortalID As Int32 = -1) As DataSet
            Dim myConnection As New SqlClient.SqlConnection(mConnection)
            Dim myCommand As New SqlClient.SqlDataAdapter("lgk_GetGraph", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim parPortalID As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
            parPortalID.Value = PortalID
            myCommand.SelectCommand.Parameters.Add(parPortalID)
            Dim result As New DataSet

            ' Fill opens and closes the connection itself; each result set of the procedure
            ' becomes one table, and callers here use Tables(0).
            myCommand.Fill(result)
            ' Already closed after Fill; kept as an explicit release of the connection.
            myConnection.Close()
            Return result
        End Function
        'Get a single Graph
        Public Function GetSingleGraph(ByVal IDGraph As Integer) As SqlClient.SqlDataReader
            ' Runs lgk_GetSingleGraph, the same procedure GetSingleGraphOBJ and GetSingleGraphDS
            ' use, but hands back the reader unmapped so the caller reads the columns itself.
            Dim myConnection As New SqlClient.SqlConnection(mConnection)
            Dim myCommand As New SqlClient.SqlCommand("lgk_GetSingleGraph", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parIDGraph As New SqlClient.SqlParameter("@IDGraph", SqlDbType.Int, 4)
            parIDGraph.Value = IDGraph
            myCommand.Parameters.Add(parIDGraph)

            myConnection.Open()
            ' The returned reader holds the connection open until the caller closes it. Errors
            ' always reach the caller.
            Return ExecuteReaderOrClose(myCommand)
        End Function
        ' Delete a GraphSeries from the system
        Public Function DeleteGraphSeries(ByVal IDGraphSeries As Integer) As Boolean
            ' Same pattern as DeleteGraph: True unless an exception occurs, with no check that a
            ' series with that ID existed.
            DeleteGraphSeries = True
            Try
                Dim myConnection As New SqlClient.SqlConnection(mConnection)
                Dim myCommand As New SqlClient.SqlCommand("lgk_DeleteGraphSeries", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim parGraphSeries As New SqlClient.SqlParameter("@IDGraphSeries", SqlDbType.Int, 4)
                parGraphSeries.Value = IDGraphSeries
                myCommand.Parameters.Add(parGraphSeries)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
            Catch ex As Exception
                ' Errors go to RaiseError or the publisher according to ThrowErrors; when that
                ' handling returns, the method reports False.
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                DeleteGraphSeries = False
            End Try
        End Function
        ' Save a collection of GraphSeries 
        Public Function SaveAllGraphSeries(ByRef objGraphSeries() As Transport.GraphSeries) As Integer
            Dim objSingleGraphSeries As Transport.GraphSeries
            Dim retVal As Integer
            ' -1 flags a Nothing array; any array, even an empty one, then starts the count at 0.
            SaveAllGraphSeries = -1

            If objGraphSeries Is Nothing Then Return SaveAllGraphSeries
            SaveAllGraphSeries = 0

            Try
                For Each objSingleGraphSeries In objGraphSeries
                    ' Only series whose IsDirty flag is set are saved, so unchanged ones cost no
                    ' database call. A Nothing element throws here, ending the loop in the catch
                    ' below.
                    If objSingleGraphSeries.IsDirty Then
                        retVal = SaveGraphSeries(objSingleGraphSeries)
                        ' Counts only dirty series saved with a positive result. Example: five
                        ' series, two dirty, one of which fails, return 1.
                        If retVal > 0 Then SaveAllGraphSeries += 1
                    End If
                Next
            Catch ex As Exception
                ' On an exception the count reached so far is returned, if the handling returns.
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            End Try
        End Function
        ' Get a single GraphSeries object
        Public Function GetSingleGraphSeriesOBJ(ByVal IDGraphSeries As Integer) As Transport.GraphSeries
            ' Maps the first row from lgk_GetSingleGraphSeries onto a new Transport.GraphSeries,
            ' returning Nothing when no row comes back or anything fails.
            Try
                Dim myConnection As New SqlClient.SqlConnection(mConnection)
                Dim myCommand As New SqlClient.SqlCommand("lgk_GetSingleGraphSeries", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim parGraphSeries As New SqlClient.SqlParameter("@IDGraphSeries", SqlDbType.Int, 4)
                parGraphSeries.Value = IDGraphSeries
                myCommand.Parameters.Add(parGraphSeries)

                myConnection.Open()
                ' CloseConnection makes the dr.Close in the Finally below also release the
                ' connection opened just above.
                Dim dr As SqlClient.SqlDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
                If dr Is Nothing Then Return GetSingleGraphSeriesOBJ
                Try
                ' Only the first row is used; with no row the function value stays Nothing.
                If dr.Read Then
                    GetSingleGraphSeriesOBJ = New Transport.GraphSeries
                    ' Every column is converted with CType by name; a database NULL in any of them
                    ' throws and the catch returns Nothing, so the columns these names refer to
                    ' must hold values.
                    GetSingleGraphSeriesOBJ.IDGraphSeries = CType(dr("IDGraphSeries"), Integer)
                    GetSingleGraphSeriesOBJ.CreatedByUsersID = CType(dr("CreatedByUsersID"), Integer)
                    GetSingleGraphSeriesOBJ.CreatedDate = CType(dr("CreatedDate"), Date)
                    GetSingleGraphSeriesOBJ.GraphID = CType(dr("GraphID"), Integer)
                    GetSingleGraphSeriesOBJ.Title = CType(dr("Title"), String)
                    GetSingleGraphSeriesOBJ.ChartType = CType(dr("ChartType"), Integer)
                    GetSingleGraphSeriesOBJ.ChartItemID = CType(dr("ChartItemID"), Integer)
                    GetSingleGraphSeriesOBJ.theDate = CType(dr("theDate"), Date)
                    GetSingleGraphSeriesOBJ.Filter = CType(dr("Filter"), Integer)
                    GetSingleGraphSeriesOBJ.AppendVars = CType(dr("AppendVars"), String)
                    GetSingleGraphSeriesOBJ.LinkURL = CType(dr("LinkURL"), String)
                    GetSingleGraphSeriesOBJ.LinkType = CType(dr("LinkType"), Integer)
                    GetSingleGraphSeriesOBJ.LinkItemID = CType(dr("LinkItemID"), Integer)
                    GetSingleGraphSeriesOBJ.LinkInternal = CType(dr("LinkInternal"), Boolean)
                    GetSingleGraphSeriesOBJ.LinktabID = CType(dr("LinktabID"), Integer)
                    GetSingleGraphSeriesOBJ.LinkElementsID = CType(dr("LinkElementsID"), Integer)
                    GetSingleGraphSeriesOBJ.LinkPortalID = CType(dr("LinkPortalID"), Integer)
                    GetSingleGraphSeriesOBJ.ListType = CType(dr("ListType"), Integer)
                    GetSingleGraphSeriesOBJ.Release = CType(dr("Release"), Integer)
                    GetSingleGraphSeriesOBJ.LastUpdated = CType(dr("LastUpdated"), Date)
                    GetSingleGraphSeriesOBJ.ObeyIgnore = CType(dr("ObeyIgnore"), Integer)
                    GetSingleGraphSeriesOBJ.GraphStyle = CType(dr("GraphStyle"), Integer)
                    GetSingleGraphSeriesOBJ.DateField = CType(dr("DateField"), String)
                    GetSingleGraphSeriesOBJ.GraphType = CType(dr("GraphType"), Integer)
                    GetSingleGraphSeriesOBJ.DataFormat = CType(dr("DataFormat"), Integer)
                    GetSingleGraphSeriesOBJ.Sort = CType(dr("Sort"), Integer)
                End If
                Finally
                    ' Closes the reader, and with it the connection, even when a conversion above
                    ' throws.
                    If Not dr Is Nothing Then dr.Close()
                End Try
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' Drops any partly filled series so callers never receive one with only some
                ' fields set.
                GetSingleGraphSeriesOBJ = Nothing
            End Try
        End Function
        ' Get a single GraphSeries dataset
        Public Function GetSingleGraphSeriesDS(ByVal IDGraphSeries As Integer) As DataSet
            ' Returns the raw rows of lgk_GetSingleGraphSeries as a DataSet; Fill opens and closes
            ' the connection by itself.
            Try
                Dim myConnection As New SqlClient.SqlConnection(mConnection)
                Dim myCommand As New SqlClient.SqlDataAdapter("lgk_GetSingleGraphSeries", myConnection)
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim parGraphSeries As New SqlClient.SqlParameter("@IDGraphSeries", SqlDbType.Int, 4)
                parGraphSeries.Value = IDGraphSeries
                myCommand.SelectCommand.Parameters.Add(parGraphSeries)

                Dim result As New DataSet
                myCommand.Fill(result)
                myConnection.Close()
                Return result
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' A failed query still yields a DataSet with one empty, column-less table named
                ' "blank", so Tables(0) is always present.
                Dim dt As New DataTable("blank")
                Dim ds As New DataSet
                ds.Tables.Add(dt)
                Return ds
            End Try
        End Function
        ' Save a GraphSeries
        Public Function SaveGraphSeries(ByRef objGraphSeries As Transport.GraphSeries) As Integer
            ' Returns the series ID on success and 0 on failure or for a Nothing argument.
            SaveGraphSeries = 0
            If objGraphSeries Is Nothing Then Return SaveGraphSeries
            Try
                ' IDGraphSeries of zero or less means insert, otherwise update. The object's
                ' LastUpdated is never sent, because both procedures stamp today's date
                ' themselves.
                If objGraphSeries.IDGraphSeries <= 0 Then
                    ' Adding a GraphSeries
                    SaveGraphSeries = AddGraphSeries(objGraphSeries.CreatedByUsersID, objGraphSeries.CreatedDate, objGraphSeries.GraphID, objGraphSeries.Title, objGraphSeries.ChartType, objGraphSeries.ChartItemID, objGraphSeries.theDate, objGraphSeries.Filter, objGraphSeries.AppendVars, objGraphSeries.LinkURL, objGraphSeries.LinkType, objGraphSeries.LinkItemID, objGraphSeries.LinkInternal, objGraphSeries.LinktabID, objGraphSeries.LinkElementsID, objGraphSeries.LinkPortalID, objGraphSeries.ListType, objGraphSeries.Release, objGraphSeries.ObeyIgnore, objGraphSeries.GraphStyle, objGraphSeries.DateField, objGraphSeries.GraphType, objGraphSeries.DataFormat, objGraphSeries.Sort)
                    ' Copies the issued ID onto the object. Example: a new series given ID 88
                    ' leaves with IDGraphSeries 88, so saving it again calls UpdateGraphSeries. A
                    ' failed insert sets it to 0 and the next save inserts again. The update
                    ' branch returns the existing ID only when UpdateGraphSeries reports True.
                    objGraphSeries.IDGraphSeries = SaveGraphSeries
                Else
                    'Updating a GraphSeries
                    If UpdateGraphSeries(objGraphSeries.IDGraphSeries, objGraphSeries.CreatedByUsersID, objGraphSeries.CreatedDate, objGraphSeries.GraphID, objGraphSeries.Title, objGraphSeries.ChartType, objGraphSeries.ChartItemID, objGraphSeries.theDate, objGraphSeries.Filter, objGraphSeries.AppendVars, objGraphSeries.LinkURL, objGraphSeries.LinkType, objGraphSeries.LinkItemID, objGraphSeries.LinkInternal, objGraphSeries.LinktabID, objGraphSeries.LinkElementsID, objGraphSeries.LinkPortalID, objGraphSeries.ListType, objGraphSeries.Release, objGraphSeries.ObeyIgnore, objGraphSeries.GraphStyle, objGraphSeries.DateField, objGraphSeries.GraphType, objGraphSeries.DataFormat, objGraphSeries.Sort) Then SaveGraphSeries = objGraphSeries.IDGraphSeries
                End If
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' Guarantees a failed save never reports an ID, even if one was assigned before
                ' the exception.
                SaveGraphSeries = 0
            End Try
        End Function
        ' Get an array of GraphSeries Objects
        Public Function GetGraphSeriesOBJ(ByVal GraphID As Integer, Optional ByVal ShowAll As Boolean = False) As Transport.GraphSeries()
            ' Builds an array of the series belonging to GraphID; ShowAll is passed unchanged to
            ' GetGraphSeriesDS and so to the procedure's @ShowAll bit.
            Try
                ' Unlike GetGraphDS, GetGraphSeriesDS catches its own errors and returns an empty
                ' "blank" table. A failed query therefore arrives here as zero rows and ends as
                ' Nothing, after the error was already raised or published inside
                ' GetGraphSeriesDS.
                Dim ds As DataSet = GetGraphSeriesDS(GraphID, ShowAll)
                Dim dv As New DataView(ds.Tables(0))
                ' No rows, whether from an empty result or a failed query, return Nothing instead
                ' of a zero-length array.
                If dv.Count > 0 Then
                    Dim colGraphSeries(dv.Count - 1) As Transport.GraphSeries
                    Dim horgCounter As Integer = 0
                    Dim drv As DataRowView
                    For Each drv In dv
                        ' Arguments are positional and must follow the Transport.GraphSeries
                        ' constructor's 26 parameters, LastUpdated included; a NULL in any column
                        ' throws and the whole call returns Nothing.
                        colGraphSeries(horgCounter) = New Transport.GraphSeries(CType(drv("IDGraphSeries"), Integer), CType(drv("CreatedByUsersID"), Integer), CType(drv("CreatedDate"), Date), CType(drv("GraphID"), Integer), CType(drv("Title"), String), CType(drv("ChartType"), Integer), CType(drv("ChartItemID"), Integer), CType(drv("theDate"), Date), CType(drv("Filter"), Integer), CType(drv("AppendVars"), String), CType(drv("LinkURL"), String), CType(drv("LinkType"), Integer), CType(drv("LinkItemID"), Integer), CType(drv("LinkInternal"), Boolean), CType(drv("LinktabID"), Integer), CType(drv("LinkElementsID"), Integer), CType(drv("LinkPortalID"), Integer), CType(drv("ListType"), Integer), CType(drv("Release"), Integer), CType(drv("LastUpdated"), Date), CType(drv("ObeyIgnore"), Integer), CType(drv("GraphStyle"), Integer), CType(drv("DateField"), String), CType(drv("GraphType"), Integer), CType(drv("DataFormat"), Integer), CType(drv("Sort"), Integer))
                        horgCounter += 1
                    Next
                    Return colGraphSeries
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                Return Nothing
            End Try
        End Function
        ' Adding a GraphSeries
        Public Function AddGraphSeries(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal GraphID As Integer, ByVal Title As String, ByVal ChartType As Integer, ByVal ChartItemID As Integer, ByVal theDate As Date, ByVal Filter As Integer, ByVal AppendVars As String, ByVal LinkURL As String, ByVal LinkType As Integer, ByVal LinkItemID As Integer, ByVal LinkInternal As Boolean, ByVal LinktabID As Integer, ByVal LinkElementsID As Integer, ByVal LinkPortalID As Integer, ByVal ListType As Integer, ByVal Release As Integer, ByVal ObeyIgnore As Integer, ByVal GraphStyle As Integer, ByVal DateField As String, ByVal GraphType As Integer, ByVal DataFormat As Integer, ByVal Sort As Integer) As Integer
            ' Inserts one series through lgk_AddGraphSeries and returns the new ID from the
            ' @IDGraphSeries output, or 0 on any failure.
            Try
                Dim myConnection As New SqlClient.SqlConnection(mConnection)
                Dim myCommand As New SqlClient.SqlCommand("lgk_AddGraphSeries", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                ' Filled by the procedure and read only after execution; no value is sent in it.
                Dim parGraphSeriesID As New SqlClient.SqlParameter("@IDGraphSeries", SqlDbType.Int, 4)
                parGraphSeriesID.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parGraphSeriesID)

                Dim parCreatedByUsersID As New SqlClient.SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                parCreatedByUsersID.Value = CreatedByUsersID
                myCommand.Parameters.Add(parCreatedByUsersID)

                Dim parCreatedDate As New SqlClient.SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                parCreatedDate.Value = CreatedDate
                myCommand.Parameters.Add(parCreatedDate)

                Dim parGraphID As New SqlClient.SqlParameter("@GraphID", SqlDbType.Int, 4)
                parGraphID.Value = GraphID
                myCommand.Parameters.Add(parGraphID)

                Dim parTitle As New SqlClient.SqlParameter("@Title", SqlDbType.NVarChar, 150)
                parTitle.Value = Title
                myCommand.Parameters.Add(parTitle)

                Dim parChartType As New SqlClient.SqlParameter("@ChartType", SqlDbType.Int, 4)
                parChartType.Value = ChartType
                myCommand.Parameters.Add(parChartType)

                Dim parChartItemID As New SqlClient.SqlParameter("@ChartItemID", SqlDbType.Int, 4)
                parChartItemID.Value = ChartItemID
                myCommand.Parameters.Add(parChartItemID)

                Dim partheDate As New SqlClient.SqlParameter("@theDate", SqlDbType.DateTime, 8)
                partheDate.Value = theDate
                myCommand.Parameters.Add(partheDate)

                Dim parFilter As New SqlClient.SqlParameter("@Filter", SqlDbType.Int, 4)
                parFilter.Value = Filter
                myCommand.Parameters.Add(parFilter)

                Dim parAppendVars As New SqlClient.SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                parAppendVars.Value = AppendVars
                myCommand.Parameters.Add(parAppendVars)

                ' LinkURL allows up to 400 characters and AppendVars up to 150; SqlClient cuts
                ' longer strings to these sizes before sending.
                Dim parLinkURL As New SqlClient.SqlParameter("@LinkURL", SqlDbType.NVarChar, 400)
                parLinkURL.Value = LinkURL
                myCommand.Parameters.Add(parLinkURL)

                Dim parLinkType As New SqlClient.SqlParameter("@LinkType", SqlDbType.Int, 4)
                parLinkType.Value = LinkType
                myCommand.Parameters.Add(parLinkType)

                Dim parLinkItemID As New SqlClient.SqlParameter("@LinkItemID", SqlDbType.Int, 4)
                parLinkItemID.Value = LinkItemID
                myCommand.Parameters.Add(parLinkItemID)

                ' Converts the Boolean to the 0 or 1 SQL bit expects: CInt(True) is -1, and
                ' Math.Abs turns it into 1.
                Dim parLinkInternal As New SqlClient.SqlParameter("@LinkInternal", SqlDbType.Bit, 1)
                parLinkInternal.Value = Math.Abs(CInt(LinkInternal))
                myCommand.Parameters.Add(parLinkInternal)

                Dim parLinktabID As New SqlClient.SqlParameter("@LinktabID", SqlDbType.Int, 4)
                parLinktabID.Value = LinktabID
                myCommand.Parameters.Add(parLinktabID)

                Dim parLinkElementsID As New SqlClient.SqlParameter("@LinkElementsID", SqlDbType.Int, 4)
                parLinkElementsID.Value = LinkElementsID
                myCommand.Parameters.Add(parLinkElementsID)

                Dim parLinkPortalID As New SqlClient.SqlParameter("@LinkPortalID", SqlDbType.Int, 4)
                parLinkPortalID.Value = LinkPortalID
                myCommand.Parameters.Add(parLinkPortalID)

                Dim parListType As New SqlClient.SqlParameter("@ListType", SqlDbType.Int, 4)
                parListType.Value = ListType
                myCommand.Parameters.Add(parListType)

                Dim parRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                parRelease.Value = Release
                myCommand.Parameters.Add(parRelease)

                ' Stamped with today's date at midnight, so the time of day is not stored.
                Dim parLastUpdated As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                parLastUpdated.Value = System.DateTime.Today
                myCommand.Parameters.Add(parLastUpdated)

                Dim parObeyIgnore As New SqlClient.SqlParameter("@ObeyIgnore", SqlDbType.Int, 4)
                parObeyIgnore.Value = ObeyIgnore
                myCommand.Parameters.Add(parObeyIgnore)

                Dim parGraphStyle As New SqlClient.SqlParameter("@GraphStyle", SqlDbType.Int, 4)
                parGraphStyle.Value = GraphStyle
                myCommand.Parameters.Add(parGraphStyle)

                Dim parDateField As New SqlClient.SqlParameter("@DateField", SqlDbType.NVarChar, 50)
                parDateField.Value = DateField
                myCommand.Parameters.Add(parDateField)

                Dim parGraphType As New SqlClient.SqlParameter("@GraphType", SqlDbType.Int, 4)
                parGraphType.Value = GraphType
                myCommand.Parameters.Add(parGraphType)

                Dim parDataFormat As New SqlClient.SqlParameter("@DataFormat", SqlDbType.Int, 4)
                parDataFormat.Value = DataFormat
                myCommand.Parameters.Add(parDataFormat)

                Dim parSort As New SqlClient.SqlParameter("@Sort", SqlDbType.Int, 4)
                parSort.Value = Sort
                myCommand.Parameters.Add(parSort)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' Converted from Object to Integer on return; a NULL output throws on conversion
                ' and the catch returns 0.
                Return parGraphSeriesID.Value
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                Return 0
            End Try
        End Function
        ' Update a GraphSeries
        Public Function UpdateGraphSeries(ByVal IDGraphSeries As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal GraphID As Integer, ByVal Title As String, ByVal ChartType As Integer, ByVal ChartItemID As Integer, ByVal theDate As Date, ByVal Filter As Integer, ByVal AppendVars As String, ByVal LinkURL As String, ByVal LinkType As Integer, ByVal LinkItemID As Integer, ByVal LinkInternal As Boolean, ByVal LinktabID As Integer, ByVal LinkElementsID As Integer, ByVal LinkPortalID As Integer, ByVal ListType As Integer, ByVal Release As Integer, ByVal ObeyIgnore As Integer, ByVal GraphStyle As Integer, ByVal DateField As String, ByVal GraphType As Integer, ByVal DataFormat As Integer, ByVal Sort As Integer) As Boolean
            ' True means only that no exception occurred; the row count from the update is not
            ' checked, so an unknown IDGraphSeries still reports True.
            UpdateGraphSeries = True
            Try
                Dim myConnection As New SqlClient.SqlConnection(mConnection)
                Dim myCommand As New SqlClient.SqlCommand("lgk_UpdateGraphSeries", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim parGraphSeriesID As New SqlClient.SqlParameter("@IDGraphSeries", SqlDbType.Int, 4)
                parGraphSeriesID.Value = IDGraphSeries
                myCommand.Parameters.Add(parGraphSeriesID)

                Dim parCreatedByUsersID As New SqlClient.SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                parCreatedByUsersID.Value = CreatedByUsersID
                myCommand.Parameters.Add(parCreatedByUsersID)

                Dim parCreatedDate As New SqlClient.SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                parCreatedDate.Value = CreatedDate
                myCommand.Parameters.Add(parCreatedDate)

                Dim parGraphID As New SqlClient.SqlParameter("@GraphID", SqlDbType.Int, 4)
                parGraphID.Value = GraphID
                myCommand.Parameters.Add(parGraphID)

                Dim parTitle As New SqlClient.SqlParameter("@Title", SqlDbType.NVarChar, 150)
                parTitle.Value = Title
                myCommand.Parameters.Add(parTitle)

                Dim parChartType As New SqlClient.SqlParameter("@ChartType", SqlDbType.Int, 4)
                parChartType.Value = ChartType
                myCommand.Parameters.Add(parChartType)

                Dim parChartItemID As New SqlClient.SqlParameter("@ChartItemID", SqlDbType.Int, 4)
                parChartItemID.Value = ChartItemID
                myCommand.Parameters.Add(parChartItemID)

                Dim partheDate As New SqlClient.SqlParameter("@theDate", SqlDbType.DateTime, 8)
                partheDate.Value = theDate
                myCommand.Parameters.Add(partheDate)

                Dim parFilter As New SqlClient.SqlParameter("@Filter", SqlDbType.Int, 4)
                parFilter.Value = Filter
                myCommand.Parameters.Add(parFilter)

                Dim parAppendVars As New SqlClient.SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                parAppendVars.Value = AppendVars
                myCommand.Parameters.Add(parAppendVars)

                Dim parLinkURL As New SqlClient.SqlParameter("@LinkURL", SqlDbType.NVarChar, 400)
                parLinkURL.Value = LinkURL
                myCommand.Parameters.Add(parLinkURL)

                Dim parLinkType As New SqlClient.SqlParameter("@LinkType", SqlDbType.Int, 4)
                parLinkType.Value = LinkType
                myCommand.Parameters.Add(parLinkType)

                Dim parLinkItemID As New SqlClient.SqlParameter("@LinkItemID", SqlDbType.Int, 4)
                parLinkItemID.Value = LinkItemID
                myCommand.Parameters.Add(parLinkItemID)

                Dim parLinkInternal As New SqlClient.SqlParameter("@LinkInternal", SqlDbType.Bit, 1)
                parLinkInternal.Value = Math.Abs(CInt(LinkInternal))
                myCommand.Parameters.Add(parLinkInternal)

                Dim parLinktabID As New SqlClient.SqlParameter("@LinktabID", SqlDbType.Int, 4)
                parLinktabID.Value = LinktabID
                myCommand.Parameters.Add(parLinktabID)

                Dim parLinkElementsID As New SqlClient.SqlParameter("@LinkElementsID", SqlDbType.Int, 4)
                parLinkElementsID.Value = LinkElementsID
                myCommand.Parameters.Add(parLinkElementsID)

                Dim parLinkPortalID As New SqlClient.SqlParameter("@LinkPortalID", SqlDbType.Int, 4)
                parLinkPortalID.Value = LinkPortalID
                myCommand.Parameters.Add(parLinkPortalID)

                Dim parListType As New SqlClient.SqlParameter("@ListType", SqlDbType.Int, 4)
                parListType.Value = ListType
                myCommand.Parameters.Add(parListType)

                Dim parRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                parRelease.Value = Release
                myCommand.Parameters.Add(parRelease)

                Dim parLastUpdated As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                parLastUpdated.Value = System.DateTime.Today
                myCommand.Parameters.Add(parLastUpdated)

                Dim parObeyIgnore As New SqlClient.SqlParameter("@ObeyIgnore", SqlDbType.Int, 4)
                parObeyIgnore.Value = ObeyIgnore
                myCommand.Parameters.Add(parObeyIgnore)

                Dim parGraphStyle As New SqlClient.SqlParameter("@GraphStyle", SqlDbType.Int, 4)
                parGraphStyle.Value = GraphStyle
                myCommand.Parameters.Add(parGraphStyle)

                Dim parDateField As New SqlClient.SqlParameter("@DateField", SqlDbType.NVarChar, 50)
                parDateField.Value = DateField
                myCommand.Parameters.Add(parDateField)

                Dim parGraphType As New SqlClient.SqlParameter("@GraphType", SqlDbType.Int, 4)
                parGraphType.Value = GraphType
                myCommand.Parameters.Add(parGraphType)

                Dim parDataFormat As New SqlClient.SqlParameter("@DataFormat", SqlDbType.Int, 4)
                parDataFormat.Value = DataFormat
                myCommand.Parameters.Add(parDataFormat)

                Dim parSort As New SqlClient.SqlParameter("@Sort", SqlDbType.Int, 4)
                parSort.Value = Sort
                myCommand.Parameters.Add(parSort)

                myConnection.Open()
                ' The result of ExecuteNonQueryAndClose is ignored, leaving the result True.
                ExecuteNonQueryAndClose(myCommand)
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                UpdateGraphSeries = False
            End Try
        End Function
        ' Flip the Release value of the GraphSeries
        Public Function FlipGraphSeriesRelease(ByVal IDGraphSeries As Integer) As Integer
            ' Unlike FlipGraphRelease, this one catches its errors and returns 0, so a 0 result
            ' comes both from a failure and from a procedure that reports Release as 0.
            Try
                Dim myConnection As New SqlClient.SqlConnection(mConnection)
                Dim myCommand As New SqlClient.SqlCommand("lgk_FlipGraphSeriesRelease", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim parGraphSeriesID As New SqlClient.SqlParameter("@IDGraphSeries", SqlDbType.Int, 4)
                parGraphSeriesID.Value = IDGraphSeries
                myCommand.Parameters.Add(parGraphSeriesID)

                Dim parRelease As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
                parRelease.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parRelease)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' The Release value reported by lgk_FlipGraphSeriesRelease, converted to Integer;
                ' a NULL output throws on conversion and is handled by the catch.
                Return parRelease.Value
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                Return 0
            End Try
        End Function
        Public Function CopyGraphSeries(ByVal IDGraphSeries As Integer) As Integer
            Try
                Dim myConnection As New SqlClient.SqlConnection(mConnection)
                Dim myCommand As New SqlClient.SqlCommand("lgk_CopyGraphSeries", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim parIDGraphSeries As New SqlClient.SqlParameter("@IDGraphSeries", SqlDbType.Int, 4)
                parIDGraphSeries.Value = IDGraphSeries
                myCommand.Parameters.Add(parIDGraphSeries)

                Dim parNewGraphSeriesID As New SqlClient.SqlParameter("@New_IDGraphSeries", SqlDbType.Int, 4)
                parNewGraphSeriesID.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parNewGraphSeriesID)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' Read only after the command has run, since the procedure sets this output during
                ' execution.
                Return parNewGraphSeriesID.Value
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                Return 0
            End Try
        End Function
        ' Get a collection of GraphSerieses
        Public Function GetGraphSeriesSR(ByVal GraphID As Integer, Optional ByVal ShowAll As Boolean = False) As SqlClient.SqlDataReader
            ' Returns a live reader over the series of GraphID. The caller must close it; Nothing
            ' comes back when an error was handled instead of raised, so callers must check before
            ' reading.
            Try
                Dim myConnection As New SqlClient.SqlConnection(mConnection)
                Dim myCommand As New SqlClient.SqlCommand("lgk_GetGraphSeries", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim parGraphID As New SqlClient.SqlParameter("@GraphID", SqlDbType.Int, 4)
                parGraphID.Value = GraphID
                myCommand.Parameters.Add(parGraphID)

                ' The Boolean goes out as the SQL bit 1 for True and 0 for False through Math.Abs
                ' of CInt.
                Dim parShowAll As New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                parShowAll.Value = Math.Abs(CInt(ShowAll))
                myCommand.Parameters.Add(parShowAll)

                myConnection.Open()
                ' Whatever ExecuteReaderOrClose returns is handed straight to the caller, who then
                ' owns it.
                Return ExecuteReaderOrClose(myCommand)
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' A handled failure yields Nothing instead of a reader.
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Fills a DataSet from lgk_GetGraphSeries. Its own handler returns a "blank" table on
        ''' failure, which GetGraphSeriesOBJ then sees as zero rows.
        ''' </summary>
        Public Function GetGraphSeriesDS(ByVal GraphID As Integer, Optional ByVal ShowAll As Boolean = False) As DataSet
            Try
                Dim myConnection As New SqlClient.SqlConnection(mConnection)
                Dim myCommand As New SqlClient.SqlDataAdapter("lgk_GetGraphSeries", myConnection)
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim parGraphID As New SqlClient.SqlParameter("@GraphID", SqlDbType.Int, 4)
                parGraphID.Value = GraphID
                myCommand.SelectCommand.Parameters.Add(parGraphID)

                ' Sent as bit 0 or 1; with the default False the procedure receives 0.
                Dim parShowAll As New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                parShowAll.Value = Math.Abs(CInt(ShowAll))
                myCommand.SelectCommand.Parameters.Add(parShowAll)

                Dim result As New DataSet
                myCommand.Fill(result)
                myConnection.Close()
                Return result
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' The empty table lets callers index Tables(0) after a failure; it has no columns,
                ' so a DataView over it has a Count of 0.
                Dim dt As New DataTable("blank")
                Dim ds As New DataSet
                ds.Tables.Add(dt)
                Return ds
            End Try
        End Function
        ' Get a single GraphSeries 
        Public Function GetSingleGraphSeries(ByVal IDGraphSeries As Integer) As SqlClient.SqlDataReader
            ' Runs lgk_GetSingleGraphSeries and returns the unmapped reader, which the caller must
            ' close. Unlike GetSingleGraph, errors here follow the ThrowErrors pattern.
            Try
                Dim myConnection As New SqlClient.SqlConnection(mConnection)
                Dim myCommand As New SqlClient.SqlCommand("lgk_GetSingleGraphSeries", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim parIDGraphSeries As New SqlClient.SqlParameter("@IDGraphSeries", SqlDbType.Int, 4)
                parIDGraphSeries.Value = IDGraphSeries
                myCommand.Parameters.Add(parIDGraphSeries)

                myConnection.Open()
                ' Ownership of the returned reader, and of the connection behind it, passes to the
                ' caller here.
                Return ExecuteReaderOrClose(myCommand)
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' Returned only when an exception was handled and the handling returned, so
                ' callers must test for Nothing before reading.
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
