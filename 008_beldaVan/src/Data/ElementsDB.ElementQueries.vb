' Reads and updates element records through SQL Server stored procedures for the ElementsDB data
' class. Read queries come in two shapes: DataSet methods fill a disconnected result through a
' SqlDataAdapter, while SqlDataReader methods open a connection and hand a live reader back
' through the inherited ExecuteReaderOrClose. GetElementsOBJ builds on GetElementsDS and maps each
' returned row into an Elements object. Update methods run a procedure through the inherited
' ExecuteNonQueryAndClose and report success as a Boolean. Every method follows one error policy.
' When the inherited ThrowErrors flag is set, the exception goes to RaiseError; otherwise it is
' published through ExceptionManager, and the method returns a fallback value (Nothing, False, or
' a DataSet holding one empty table).
#Region " Namespaces "

Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports beldaVan.Transport
Imports Microsoft.VisualBasic
Imports System.Xml.XPath
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Xheo.Licensing

#End Region

Namespace Data

#Region " ElementsDB Class "
    Partial Public Class ElementsDB
        Inherits beldaVan.Data.Base

#Region " Methods "

#Region " Public Methods "

        ''' <summary>
        ''' Returns one Elements object per row of the first table from GetElementsDS, in the order
        ''' the rows come back. It returns Nothing when there are no rows or when anything fails, so
        ''' callers must test for Nothing; they never get an empty array.
        ''' </summary>
        Public Function GetElementsOBJ(Optional ByVal TabID As Integer = -1, _
                                       Optional ByVal PortalID As Integer = -1, _
                                       Optional ByVal ShowAll As Boolean = True, _
                                       Optional ByVal ShowTabName As Boolean = False) As Elements()
            Try
                ' The defaults of -1 and True are passed straight through. If GetElementsDS fails,
                ' its DataSet carries an empty "blank" table, the count below is zero, and this
                ' method also returns Nothing.
                Dim ds As DataSet = GetElementsDS(TabID, PortalID, ShowAll, ShowTabName)
                ' The view is used only for its row count and enumeration. No filter or sort is
                ' set, so rows keep the table's order.
                Dim dv As New DataView(ds.Tables(0))
                If dv.Count > 0 Then
                    ' VB array bounds are upper indexes, so Count - 1 gives exactly Count slots.
                    ' For 3 rows the array is objElements(2), with indexes 0 to 2.
                    Dim objElements(dv.Count - 1) As Elements
                    ' Index of the next free slot, advanced once per row by the loop below.
                    Dim counter As Integer = 0
                    Dim row As DataRowView
                    For Each row In dv
                        ' Arguments are positional, so their order must match the Elements
                        ' constructor exactly. Each column is read by name and converted with
                        ' CType. A missing column, or a DBNull value in any column, raises an
                        ' exception. The Catch below then turns the whole call into Nothing rather
                        ' than skipping the one bad row.
                        objElements(counter) = New Elements(CType(row("IDElements"), Integer), _
                            CType(row("ElOrder"), Integer), CType(row("TabID"), Integer), _
                            CType(row("ElName"), String), CType(row("MobileElName"), String), CType(row("AuthorizedRoles"), String), _
                            CType(row("ShowMobile"), Boolean), CType(row("ElImgOff"), String), _
                            CType(row("ElImgOn"), String), CType(row("PortalID"), Integer), _
                            CType(row("Release"), Integer), CType(row("ElColLeft"), String), _
                            CType(row("ElColRight"), String), CType(row("ElColCenter"), String), _
                            CType(row("ElCSSLeft"), String), CType(row("ElCSSRight"), String), _
                            CType(row("ElCSSCenter"), String), CType(row("ElCSSHeader"), String), _
                            CType(row("ElCSSFooter"), String), CType(row("ElURL"), String), _
                            CType(row("TitleBarID"), Integer), CType(row("ElType"), Integer), _
                            CType(row("ElItemID"), Integer), CType(row("RequireLogin"), Integer), _
                            CType(row("ReturnTo"), Integer), _
                            CType(row("ElStatus"), Integer), CType(row("Title"), String), _
                            CType(row("Description"), String), CType(row("TabListID"), Integer), _
                            CType(row("StatusBarID"), Integer), CType(row("MenuBarID"), Integer), _
                            CType(row("IsSecure"), Boolean), CType(row("LinkInternal"), Boolean), _
                            CType(row("LinkTabID"), Integer), CType(row("LinkelID"), Integer), _
                            CType(row("LinkPortalID"), Integer), CType(row("SearchText"), String), _
                            CType(row("MetaDesc"), String), CType(row("MetaKeyword"), String), _
                            CType(row("MetaAbstract"), String), CType(row("MetaAuthor"), String), _
                            CType(row("MetaRevisit"), Integer), CType(row("MetaRobots"), Integer), _
                            CType(row("MetaCopyright"), String), CType(row("MetaExpire"), Integer), _
                            CType(row("IsStart"), Boolean), CType(row("MetaRefresh"), Integer), _
                            CType(row("MetaLocation"), String), CType(row("PageTop"), Integer), _
                            CType(row("PageOnLoad"), String), CType(row("PageOnRefresh"), String), _
                            CType(row("SkinsID"), Integer), CType(row("FacesID"), Integer), _
                            CType(row("PageTypeID"), Integer), CType(row("LastUpdated"), Date), CType(row("ElColHeader"), String), CType(row("ElColFooter"), String), _
                            CType(row("ElColALeft"), Integer), CType(row("ElColARight"), Integer), _
                            CType(row("ElColACenter"), Integer), CType(row("ElColAHeader"), Integer), CType(row("ElColAFooter"), Integer), _
                            CType(row("ElColVLeft"), Integer), CType(row("ElColVCenter"), Integer), _
                            CType(row("ElColVRight"), Integer), CType(row("ElColVHeader"), Integer), CType(row("ElColVFooter"), Integer), CType(row("lockFormat"), Integer), CType(row("AutoKeyword"), Integer), CType(row("PopupBarID"), Integer))
                        ' After the last row, counter equals dv.Count, so every slot of the array
                        ' has been filled.
                        counter += 1
                    Next
                    Return objElements
                End If
                ' Reached only when the view has no rows, including the empty "blank" table
                ' returned after a query failure.
                Return Nothing
            Catch exc As Exception
                ' ThrowErrors comes from the Base class and chooses between handing the exception
                ' on and only logging it.
                If ThrowErrors Then
                    ' RaiseError receives this instance together with the exception.
                    RaiseError(Me, exc)
                Else
                    ' The exception is published rather than rethrown, so control continues to the
                    ' fallback return.
                    ExceptionManager.Publish(exc)
                End If
                ' Also reached if RaiseError returns without throwing.
                Return Nothing
            End Try
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' 	Gets a DataSet that contains the items on the Elements.
        ''' </summary>
        ''' <returns>DataSet</returns>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Function GetElementsDS(Optional ByVal TabID As Integer = -1, _
                                  Optional ByVal PortalID As Integer = -1, _
                                  Optional ByVal ShowAll As Boolean = True, _
                                  Optional ByVal ShowTabName As Boolean = False) As DataSet
            Try
                ' The connection is not opened here. SqlDataAdapter.Fill opens a closed connection
                ' itself and returns it to the closed state when done.
                Dim objConnection As New SqlConnection(ConnectionString)
                ' The adapter builds its SelectCommand from the procedure name. The CommandType
                ' set next makes that text run as a procedure name rather than as SQL.
                Dim objCommand As New SqlDataAdapter("lgk_GetElements", objConnection)
                objCommand.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim mySelectParam1 As New SqlParameter("@TabID", SqlDbType.Int, 4)
                ' TabID is sent exactly as given, including the default -1.
                mySelectParam1.Value = TabID
                objCommand.SelectCommand.Parameters.Add(mySelectParam1)
                Dim mySelectParam2 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                mySelectParam2.Value = PortalID
                objCommand.SelectCommand.Parameters.Add(mySelectParam2)
                Dim mySelectParam3 As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
                ' In VB, CInt(True) is -1 and CInt(False) is 0, so Math.Abs maps the flag to 1 or
                ' 0. ShowAll = True sends @ShowAll = 1, and False sends 0.
                mySelectParam3.Value = Math.Abs(CInt(ShowAll))
                objCommand.SelectCommand.Parameters.Add(mySelectParam3)
                Dim mySelectParam4 As New SqlParameter("@ShowTabName", SqlDbType.Int, 4)
                ' Same 1/0 mapping as @ShowAll; the default False sends 0.
                mySelectParam4.Value = Math.Abs(CInt(ShowTabName))
                objCommand.SelectCommand.Parameters.Add(mySelectParam4)
                Dim dataSet As New DataSet()
                ' The first result set of the procedure becomes Tables(0), which GetElementsOBJ
                ' reads.
                objCommand.Fill(dataSet)
                objConnection.Close()
                Return dataSet
            Catch exc As Exception
                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If

                ' The fallback is one table named "blank" with no columns and no rows. Callers
                ' that read Tables(0), such as GetElementsOBJ, therefore see a zero row count
                ' instead of an index error.
                Dim empty As New DataSet()
                empty.Tables.Add(New DataTable("blank"))
                Return empty
            End Try
        End Function

        ''' <summary>
        ''' Runs the by-type procedure and returns a live SqlDataReader, or Nothing on failure.
        ''' Unlike GetElementsByTypeDS, the caller reads rows while the connection is still open.
        ''' </summary>
        Function GetElementsByTypeSR(Optional ByVal PageTypeID As Integer = -1, _
                                  Optional ByVal PortalID As Integer = -1, _
                                  Optional ByVal ShowAll As Boolean = True, _
                                  Optional ByVal ShowTabName As Boolean = False) As SqlDataReader
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_GetElementsByType", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure

                Dim mySelectParam1 As New SqlParameter("@PageTypeID", SqlDbType.Int, 4)
                ' PageTypeID takes the place of TabID in GetElementsDS. Otherwise the parameters
                ' and the 1/0 flag encoding are the same.
                mySelectParam1.Value = PageTypeID
                objCommand.Parameters.Add(mySelectParam1)

                Dim mySelectParam2 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                mySelectParam2.Value = PortalID
                objCommand.Parameters.Add(mySelectParam2)

                Dim mySelectParam3 As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
                mySelectParam3.Value = Math.Abs(CInt(ShowAll))
                objCommand.Parameters.Add(mySelectParam3)

                Dim mySelectParam4 As New SqlParameter("@ShowTabName", SqlDbType.Int, 4)
                mySelectParam4.Value = Math.Abs(CInt(ShowTabName))
                objCommand.Parameters.Add(mySelectParam4)

                ' A command needs an open connection before it can execute, unlike the adapter
                ' path. The connection is not closed in this method, so it stays in use for as
                ' long as the reader that comes back.
                objConnection.Open()
                ' The reader is returned unread. Rows are consumed by the caller through the
                ' inherited ExecuteReaderOrClose result.
                Return ExecuteReaderOrClose(objCommand)
            Catch exc As Exception
                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If
                ' Callers must check for Nothing before calling Read, because no reader exists
                ' after a failure.
                Return Nothing
            End Try
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' 	Gets a DataSet that contains the items on the Elements.
        ''' </summary>
        ''' <param name="PageTypeID">PageType ID for the Elements</param>
        ''' <returns>DataSet</returns>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Function GetElementsByTypeDS(Optional ByVal PageTypeID As Integer = -1, _
                                  Optional ByVal PortalID As Integer = -1, _
                                  Optional ByVal ShowAll As Boolean = True, _
                                  Optional ByVal ShowTabName As Boolean = False) As DataSet
            ' Sends the same four parameters as GetElementsByTypeSR but fills a DataSet. No
            ' connection is left in use once the call returns.
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlDataAdapter("lgk_GetElementsByType", objConnection)
                objCommand.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim mySelectParam1 As New SqlParameter("@PageTypeID", SqlDbType.Int, 4)
                mySelectParam1.Value = PageTypeID
                objCommand.SelectCommand.Parameters.Add(mySelectParam1)

                Dim mySelectParam2 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                mySelectParam2.Value = PortalID
                objCommand.SelectCommand.Parameters.Add(mySelectParam2)

                Dim mySelectParam3 As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
                mySelectParam3.Value = Math.Abs(CInt(ShowAll))
                objCommand.SelectCommand.Parameters.Add(mySelectParam3)

                Dim mySelectParam4 As New SqlParameter("@ShowTabName", SqlDbType.Int, 4)
                ' The 1/0 flag encoding matches GetElementsDS, so both DataSet queries receive
                ' identical values for the same Boolean arguments.
                mySelectParam4.Value = Math.Abs(CInt(ShowTabName))
                objCommand.SelectCommand.Parameters.Add(mySelectParam4)

                Dim dataSet As New DataSet()
                objCommand.Fill(dataSet)
                objConnection.Close()
                Return dataSet
            Catch exc As Exception
                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If

                ' Same one-empty-table fallback as GetElementsDS, so Tables(0) exists even after a
                ' failure.
                Dim empty As New DataSet()
                empty.Tables.Add(New DataTable("blank"))
                Return empty
            End Try
        End Function

        Function GetElementsByStatusDS(Optional ByVal Status As Integer = -1, _
                                        Optional ByVal State As Integer = -1, _
                                        Optional ByVal PortalID As Integer = -1) As DataSet
            ' Filters by Status, State and PortalID, each defaulting to -1 and sent unchanged.
            ' This query has no Boolean flags to convert.
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlDataAdapter("lgk_GetElementsByStatus", objConnection)
                objCommand.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim mySelectParam1 As New SqlParameter("@Status", SqlDbType.Int, 4)
                mySelectParam1.Value = Status
                objCommand.SelectCommand.Parameters.Add(mySelectParam1)
                ' PortalID is added before State. With CommandType.StoredProcedure, SqlClient
                ' binds parameters by name, so the order of these Add calls does not affect the
                ' result.
                Dim mySelectParam As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                mySelectParam.Value = PortalID
                objCommand.SelectCommand.Parameters.Add(mySelectParam)
                Dim mySelectParam2 As New SqlParameter("@State", SqlDbType.Int, 4)
                mySelectParam2.Value = State
                objCommand.SelectCommand.Parameters.Add(mySelectParam2)

                Dim dataSet As New DataSet()
                objCommand.Fill(dataSet)
                objConnection.Close()
                Return dataSet
            Catch exc As Exception
                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If

                ' Same empty-table fallback as the other DataSet queries.
                Dim empty As New DataSet()
                empty.Tables.Add(New DataTable("blank"))
                Return empty
            End Try
        End Function

        Function GetElementsByConfigIDSR(ByVal ConfigID As Integer, _
                                        Optional ByVal RequirePack As Integer = 0, _
                                        Optional ByVal ShowAll As Boolean = False) As SqlDataReader
            ' ConfigID is required here, while RequirePack and ShowAll are optional. ShowAll
            ' defaults to False, unlike the other readers, so a call with only ConfigID sends
            ' @RequirePack = 0 and @ShowAll = 0.
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_GetElementsByConfigID", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                ' The procedure parameter is named @IDConfig rather than @ConfigID. Binding is by
                ' name, so this spelling must match the procedure's declaration.
                Dim mySelectParam1 As New SqlParameter("@IDConfig", SqlDbType.Int, 4)
                mySelectParam1.Value = ConfigID
                objCommand.Parameters.Add(mySelectParam1)
                Dim mySelectParam2 As New SqlParameter("@RequirePack", SqlDbType.Int, 4)
                ' RequirePack is already an Integer and goes through without the Math.Abs
                ' conversion used for the Boolean flag.
                mySelectParam2.Value = RequirePack
                objCommand.Parameters.Add(mySelectParam2)
                Dim mySelectParam3 As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
                mySelectParam3.Value = Math.Abs(CInt(ShowAll))
                objCommand.Parameters.Add(mySelectParam3)

                ' As in GetElementsByTypeSR, the open connection stays in use for as long as the
                ' returned reader.
                objConnection.Open()
                Return ExecuteReaderOrClose(objCommand)
            Catch exc As Exception
                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If
                ' Nothing after a failure, so callers must check before reading.
                Return Nothing
            End Try
        End Function

        Function GetElementsByConfigIDDS(ByVal ConfigID As Integer, _
                                        Optional ByVal RequirePack As Integer = 0, _
                                        Optional ByVal ShowAll As Boolean = False) As DataSet
            ' Twin of GetElementsByConfigIDSR with the same defaults and parameter names. Changing
            ' a name in one of them without the other would make the two return different data.
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlDataAdapter("lgk_GetElementsByConfigID", objConnection)
                objCommand.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim mySelectParam1 As New SqlParameter("@IDConfig", SqlDbType.Int, 4)
                mySelectParam1.Value = ConfigID
                objCommand.SelectCommand.Parameters.Add(mySelectParam1)
                Dim mySelectParam2 As New SqlParameter("@RequirePack", SqlDbType.Int, 4)
                mySelectParam2.Value = RequirePack
                objCommand.SelectCommand.Parameters.Add(mySelectParam2)
                Dim mySelectParam3 As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
                mySelectParam3.Value = Math.Abs(CInt(ShowAll))
                objCommand.SelectCommand.Parameters.Add(mySelectParam3)

                Dim dataSet As New DataSet()
                objCommand.Fill(dataSet)
                objConnection.Close()
                Return dataSet
            Catch exc As Exception
                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If

                Dim empty As New DataSet()
                empty.Tables.Add(New DataTable("blank"))
                ' Same empty-table fallback as the other DataSet queries.
                Return empty
            End Try
        End Function

        Function GetSingleElements(ByVal IDElements As Integer) As SqlDataReader
            ' Fetches an element by its IDElements key as a live reader. Nothing comes back only
            ' when an exception is caught.
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_GetSingleElements", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim mySelectParam1 As New SqlParameter("@IDElements", SqlDbType.Int, 4)
                mySelectParam1.Value = IDElements
                objCommand.Parameters.Add(mySelectParam1)

                ' The connection is opened just before execution and stays in use for as long as
                ' the returned reader.
                objConnection.Open()
                Return ExecuteReaderOrClose(objCommand)
            Catch exc As Exception
                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If
                Return Nothing
            End Try
        End Function

        Function UpdateElementsByTitleBarID(ByVal PortalID As Integer, _
                                            ByVal TitleBarID As Integer, _
                                            Optional ByVal FacesID As Integer = -2) As Boolean
            ' ReturnValue is never changed after this point. The Boolean reflects only whether an
            ' exception was caught, not how many rows the procedure changed.
            Dim ReturnValue As Boolean = True
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                ' Updates elements keyed by PortalID and TitleBarID. FacesID defaults to -2, not
                ' -1 as in the query methods, and is sent exactly as given.
                Dim objCommand As New SqlCommand("lgk_UpdateElementsByTitleBarID", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim mySelectParam As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                mySelectParam.Value = PortalID
                objCommand.Parameters.Add(mySelectParam)
                Dim mySelectParam2 As New SqlParameter("@TitleBarID", SqlDbType.Int, 4)
                mySelectParam2.Value = TitleBarID
                objCommand.Parameters.Add(mySelectParam2)
                Dim mySelectParam3 As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                mySelectParam3.Value = FacesID
                objCommand.Parameters.Add(mySelectParam3)

                ' The command needs an open connection before ExecuteNonQueryAndClose runs it. The
                ' adapter path in the DataSet methods does not need this.
                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
            Catch exc As Exception
                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If
                ' False after any caught exception, including when RaiseError returns without
                ' throwing.
                Return False
            End Try
            ' Reached only when no exception was caught.
            Return ReturnValue
        End Function

        Function UpdateElementsByTabListID(ByVal PortalID As Integer, _
                                           ByVal TabListID As Integer, _
                                           Optional ByVal FacesID As Integer = -2) As Boolean
            Dim ReturnValue As Boolean = True
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                ' Same pattern as UpdateElementsByTitleBarID, with @TabListID as the second key.
                ' The three parameter names must match the procedure's declaration.
                Dim objCommand As New SqlCommand("lgk_UpdateElementsByTabListID", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim mySelectParam As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                mySelectParam.Value = PortalID
                objCommand.Parameters.Add(mySelectParam)
                Dim mySelectParam2 As New SqlParameter("@TabListID", SqlDbType.Int, 4)
                mySelectParam2.Value = TabListID
                objCommand.Parameters.Add(mySelectParam2)
                Dim mySelectParam3 As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                mySelectParam3.Value = FacesID
                objCommand.Parameters.Add(mySelectParam3)

                objConnection.Open()
                ' Runs the update. Success is reported only through the absence of an exception.
                ExecuteNonQueryAndClose(objCommand)
            Catch exc As Exception
                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If
                ' False on any caught failure.
                Return False
            End Try
            Return ReturnValue
        End Function

        Function UpdateElementsByStatusBarID(ByVal PortalID As Integer, _
                                            ByVal StatusBarID As Integer, _
                                            Optional ByVal FacesID As Integer = -2) As Boolean
            Dim ReturnValue As Boolean = True
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                ' Same pattern as the other update methods, keyed by @StatusBarID. FacesID again
                ' defaults to -2.
                Dim objCommand As New SqlCommand("lgk_UpdateElementsByStatusBarID", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim mySelectParam As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                mySelectParam.Value = PortalID
                objCommand.Parameters.Add(mySelectParam)
                Dim mySelectParam2 As New SqlParameter("@StatusBarID", SqlDbType.Int, 4)
                mySelectParam2.Value = StatusBarID
                objCommand.Parameters.Add(mySelectParam2)
                Dim mySelectParam3 As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                mySelectParam3.Value = FacesID
                objCommand.Parameters.Add(mySelectParam3)

                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
            Catch exc As Exception
                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If
                ' False on any caught failure.
                Return False
            End Try
            Return ReturnValue
        End Function

        Function UpdateElementsByPopupBarID(ByVal PortalID As Integer, _
                                            ByVal PopupBarID As Integer, _
                                            Optional ByVal FacesID As Integer = -2) As Boolean
            Dim ReturnValue As Boolean = True
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                ' Same pattern as the other update methods, keyed by @PopupBarID. PopupBarID is
                ' also one of the columns that GetElementsOBJ reads into each Elements object.
                Dim objCommand As New SqlCommand("lgk_UpdateElementsByPopupBarID", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim mySelectParam As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                mySelectParam.Value = PortalID
                objCommand.Parameters.Add(mySelectParam)
                Dim mySelectParam2 As New SqlParameter("@PopupBarID", SqlDbType.Int, 4)
                mySelectParam2.Value = PopupBarID
                objCommand.Parameters.Add(mySelectParam2)
                Dim mySelectParam3 As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                mySelectParam3.Value = FacesID
                objCommand.Parameters.Add(mySelectParam3)

                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
            Catch exc As Exception
                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If
                ' False on any caught failure.
                Return False
            End Try
            Return ReturnValue
        End Function

        Function UpdateElementsByMenuBarID(ByVal PortalID As Integer, _
                                            ByVal MenuBarID As Integer, _
                                            Optional ByVal FacesID As Integer = -2) As Boolean
            Dim ReturnValue As Boolean = True
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                ' Same pattern as the other update methods, keyed by @MenuBarID. FacesID defaults
                ' to -2 and is sent unchanged.
                Dim objCommand As New SqlCommand("lgk_UpdateElementsByMenuBarID", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim mySelectParam As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                mySelectParam.Value = PortalID
                objCommand.Parameters.Add(mySelectParam)
                Dim mySelectParam2 As New SqlParameter("@MenuBarID", SqlDbType.Int, 4)
                mySelectParam2.Value = MenuBarID
                objCommand.Parameters.Add(mySelectParam2)
                Dim mySelectParam3 As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                mySelectParam3.Value = FacesID
                objCommand.Parameters.Add(mySelectParam3)

                objConnection.Open()
                ' Runs the update. True is returned below only if this call does not throw.
                ExecuteNonQueryAndClose(objCommand)
            Catch exc As Exception
                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If
                ' False on any caught failure.
                Return False
            End Try
            Return ReturnValue
        End Function

#End Region

#End Region

    End Class
#End Region

End Namespace
