' Reads and writes element records, each tied to a tab, through SQL Server stored procedures. Each
' method builds its own SqlConnection and command, so no connection is kept between calls and one
' instance can serve many operations. Construction passes the connection string to Base and
' validates a component license, which Dispose releases. SaveElements chooses between insert and
' update from the element's ID, and SaveAllElements drives it over an array. GetSingleElementsOBJ
' and GetSingleElementsDS load one record as a Transport.Elements object or as a DataSet. Most
' methods catch exceptions, hand them to RaiseError or ExceptionManager according to ThrowErrors,
' and return a failure value such as False, 0 or Nothing.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data.SqlClient
Imports beldaVan.Transport
Imports System.Web


Namespace Data
    'The component can be used by single instance, or you can create new instance
    'for any operation. 
    <System.ComponentModel.LicenseProvider(GetType(Xheo.Licensing.ExtendedLicenseProvider))> _
    Partial Public Class ElementsDB
        Inherits Base

        ''' <summary>
        ''' License granted by LicenseManager in the constructor; it is Nothing again after Dispose.
        ''' </summary>
        Private _license As System.ComponentModel.License = Nothing

#Region "Construction"
        ''' <summary>
        ''' Releases the license only when disposing is True; with False nothing is touched.
        ''' Clearing the field after the release makes a second call do nothing.
        ''' </summary>
        Protected Sub Dispose(ByVal disposing As Boolean)
            If (disposing) Then
                If (_license IsNot Nothing) Then
                    _license.Dispose()
                    _license = Nothing
                End If
            End If
        End Sub

        ''' <summary>
        ''' Initializes Global Classes Component.
        ''' </summary>
        ''' <param name="theConnection">Connection string for your database.</param>
        Sub New(ByVal theConnection As String)
            MyBase.New(theConnection)
            ' LicenseManager.Validate throws LicenseException when no valid license is found for
            ' ElementsDB, so construction fails instead of returning an unlicensed object. The
            ' base constructor has already taken the connection string by then.
            _license = System.ComponentModel.LicenseManager.Validate(GetType(ElementsDB), Me)
        End Sub

#End Region

#Region "Methods - PUBLIC"


        ''' <summary>
        ''' No Catch block here, so any database exception reaches the caller whatever ThrowErrors
        ''' says. The same holds for GetTabByElementsID and DeleteElementsByTabID.
        ''' </summary>
        Public Sub UpdateElOrder(ByVal ElementId As Integer, ByVal ElOrder As Integer)
            ' Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_UpdateElOrder", myConnection)

            ' Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure

            ' Add Parameters to SPROC
            Dim parameterElementsId As New SqlParameter("@ElementsId", SqlDbType.Int, 4)
            ' This procedure takes @ElementsId, not @IDElements as the others do. Stored procedure
            ' parameters are bound by name, so the spelling must match the procedure exactly.
            parameterElementsId.Value = ElementId
            myCommand.Parameters.Add(parameterElementsId)

            Dim parameterElOrder As New SqlParameter("@ElOrder", SqlDbType.Int, 4)
            parameterElOrder.Value = ElOrder
            myCommand.Parameters.Add(parameterElOrder)

            ' Execute the command
            myConnection.Open()
            ' Whatever ExecuteNonQueryAndClose returns is discarded, so an ElementId that matches
            ' no row raises nothing.
            ExecuteNonQueryAndClose(myCommand)

        End Sub
        Public Function GetTabByElementsID(ByVal IDElements As Integer) As Integer

            ' Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetTabByElementsID", myConnection)

            ' Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure

            ' Add Parameters to SPROC
            Dim parameterIDElements As New SqlParameter("@IDElements", SqlDbType.Int, 4)
            parameterIDElements.Value = IDElements
            myCommand.Parameters.Add(parameterIDElements)

            Dim parameterTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
            ' Output direction means the procedure supplies the value, so no Value is set before
            ' execution.
            parameterTabID.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterTabID)

            ' Execute the command
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            ' Return Value
            ' Read the output value only after ExecuteNonQuery has returned. It is kept after
            ' Close.
            If Not parameterTabID.Value Is Nothing And parameterTabID.Value IsNot System.DBNull.Value Then
                ' And, unlike AndAlso, evaluates both tests, which is harmless here since neither
                ' test can throw. An Int output converts to Integer without loss.
                Return CType(parameterTabID.Value, Integer)
            Else
                Return 0
            End If

        End Function
        ''' <summary>
        ''' With no access modifier, a Sub in a class is Public in VB. It removes a whole tab's
        ''' elements in one procedure call rather than through DeleteElements for each element.
        ''' </summary>
        Sub DeleteElementsByTabID(ByVal TabID As Integer)

            ' Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_DeleteElementsByTabID", myConnection)

            ' Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure

            ' Add Parameters to SPROC
            Dim parameterTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
            parameterTabID.Value = TabID
            myCommand.Parameters.Add(parameterTabID)

            ' Execute the command
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

        End Sub
        ''' <summary>
        ''' Returns True unless an exception was caught. The row count is discarded, so deleting an
        ''' IDElements that has no row still returns True.
        ''' </summary>
        Public Function DeleteElements(ByVal IDElements As Integer) As Boolean
            Dim ResultDelete As Boolean = True
            Try
                ' Create Instance of Connection and Command Object
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_DeleteElements", myConnection)

                ' Mark the Command as a SPROC
                myCommand.CommandType = CommandType.StoredProcedure

                ' Add Parameters to SPROC
                Dim parameterIDElements As New SqlParameter("@IDElements", SqlDbType.Int, 4)
                parameterIDElements.Value = IDElements
                myCommand.Parameters.Add(parameterIDElements)

                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
            Catch ex As Exception
                ' When ThrowErrors is off, the exception is only published and the failure shows
                ' in the False return value alone.
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ResultDelete = False
            End Try
            Return ResultDelete
        End Function
        ''' <summary>
        ''' Returns -1 for Nothing, 0 for an empty array, and otherwise the number of dirty elements
        ''' that SaveElements stored with a positive ID. Clean elements are skipped and not counted.
        ''' Example: three elements, two of them dirty, one of which fails to save, gives 1.
        ''' </summary>
        Public Function SaveAllElements(ByRef objElements() As Transport.Elements) As Integer

            If objElements Is Nothing Then Return -1

            Dim objElement As Elements
            Dim CountSaved As Integer = 0

            Try

                For Each objElement In objElements
                    ' A Nothing entry throws here. The catch below ends the loop, so later
                    ' elements are not saved and the count reached so far is returned.
                    If objElement.IsDirty Then
                        ' SaveElements catches its own errors and returns 0, so one failed save
                        ' does not stop the loop. Because each entry is a reference, IDs assigned
                        ' by inserts land in the caller's array objects.
                        If SaveElements(objElement) > 0 Then
                            CountSaved += 1
                        End If
                    End If
                Next

            Catch ex As Exception
                ' Reached only by exceptions raised outside SaveElements's own handling, such as a
                ' Nothing entry.
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            End Try

            Return CountSaved

        End Function


        ''' <summary>
        ''' Returns Nothing when the ID has no row or anything fails; only the first row is read.
        ''' </summary>
        Public Function GetSingleElementsOBJ(ByVal IDElements As Integer) As Transport.Elements
            Dim objTransport_Elements As Transport.Elements
            Dim dreader As System.Data.SqlClient.SqlDataReader
            Try
                ' Create Instance of Connection and Command Object
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_GetSingleElements", myConnection)

                ' Mark the Command as a SPROC
                myCommand.CommandType = CommandType.StoredProcedure

                ' Add Parameters to SPROC
                Dim parameterIDElements As New SqlParameter("@IDElements", SqlDbType.Int, 4)
                parameterIDElements.Value = IDElements
                myCommand.Parameters.Add(parameterIDElements)

                ' Execute the command
                myConnection.Open()
                ' With CloseConnection, closing the reader also closes myConnection, so it is
                ' closed here only if ExecuteReader fails.
                dreader = ExecuteReaderOrClose(myCommand)

                If dreader IsNot Nothing Then
                    If dreader.Read Then
                        ' Columns are read by name, but the constructor arguments are positional,
                        ' so their order must follow the Transport.Elements constructor. A DBNull
                        ' in any column makes its CType throw InvalidCastException, which ends in
                        ' the catch with a Nothing result. LastUpdated is read here, although
                        ' SaveElements never sends it back.
                        objTransport_Elements = New Transport.Elements(CType(dreader("IDElements"), Integer), CType(dreader("ElOrder"), Integer), CType(dreader("TabID"), Integer), CType(dreader("ElName"), String), CType(dreader("MobileElName"), String), CType(dreader("AuthorizedRoles"), String), CType(dreader("ShowMobile"), Boolean), CType(dreader("ElImgOff"), String), CType(dreader("ElImgOn"), String), CType(dreader("PortalID"), Integer), CType(dreader("Release"), Integer), CType(dreader("ElColLeft"), String), CType(dreader("ElColRight"), String), CType(dreader("ElColCenter"), String), CType(dreader("ElCSSLeft"), String), CType(dreader("ElCSSRight"), String), CType(dreader("ElCSSCenter"), String), CType(dreader("ElCSSHeader"), String), CType(dreader("ElCSSFooter"), String), CType(dreader("ElURL"), String), CType(dreader("TitleBarID"), Integer), CType(dreader("ElType"), Integer), CType(dreader("ElItemID"), Integer), CType(dreader("RequireLogin"), Integer), CType(dreader("ReturnTo"), Integer), CType(dreader("ElStatus"), Integer), CType(dreader("Title"), String), CType(dreader("Description"), String), CType(dreader("TabListID"), Integer), CType(dreader("StatusBarID"), Integer), CType(dreader("MenuBarID"), Integer), CType(dreader("IsSecure"), Boolean), CType(dreader("LinkInternal"), Boolean), CType(dreader("LinkTabID"), Integer), CType(dreader("LinkelID"), Integer), CType(dreader("LinkPortalID"), Integer), CType(dreader("SearchText"), String), CType(dreader("MetaDesc"), String), CType(dreader("MetaKeyword"), String), CType(dreader("MetaAbstract"), String), CType(dreader("MetaAuthor"), String), CType(dreader("MetaRevisit"), Integer), CType(dreader("MetaRobots"), Integer), CType(dreader("MetaCopyright"), String), CType(dreader("MetaExpire"), Integer), CType(dreader("IsStart"), Boolean), CType(dreader("MetaRefresh"), Integer), CType(dreader("MetaLocation"), String), CType(dreader("PageTop"), Integer), CType(dreader("PageOnLoad"), String), CType(dreader("PageOnRefresh"), String), CType(dreader("SkinsID"), Integer), CType(dreader("FacesID"), Integer), CType(dreader("PageTypeID"), Integer), CType(dreader("LastUpdated"), Date), CType(dreader("ElColHeader"), String), CType(dreader("ElColFooter"), String), CType(dreader("ElColALeft"), Integer), CType(dreader("ElColARight"), Integer), CType(dreader("ElColACenter"), Integer), CType(dreader("ElColAHeader"), Integer), CType(dreader("ElColAFooter"), Integer), CType(dreader("ElColVLeft"), Integer), CType(dreader("ElColVCenter"), Integer), CType(dreader("ElColVRight"), Integer), CType(dreader("ElColVHeader"), Integer), CType(dreader("ElColVFooter"), Integer), CType(dreader("lockFormat"), Integer), CType(dreader("AutoKeyword"), Integer), CType(dreader("PopupBarID"), Integer))
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Finally
                If dreader IsNot Nothing Then
                    ' The reader is closed on success and on failure alike, including when
                    ' building the object throws.
                    dreader.Close()
                End If
            End Try
            Return objTransport_Elements
        End Function
        Public Function GetSingleElementsDS(ByVal IDElements As Integer) As DataSet
            Try
                Dim dsResult As DataSet
                ' Create Instance of Connection and Command Object
                Dim myConnection As New SqlConnection(ConnectionString)
                ' Runs the same procedure as GetSingleElementsOBJ. SqlDataAdapter.Fill opens a
                ' closed connection itself and closes it again, so no Open call is needed.
                Dim myCommand As New SqlDataAdapter("lgk_GetSingleElements", myConnection)

                ' Mark the Command as a SPROC
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

                ' Add Parameters to SPROC
                Dim parameterIDElements As New SqlParameter("@IDElements", SqlDbType.Int, 4)
                parameterIDElements.Value = IDElements
                myCommand.SelectCommand.Parameters.Add(parameterIDElements)

                ' Execute the command
                dsResult = New DataSet
                ' Fill adds one table per result set returned, named Table, Table1 and so on by
                ' default.
                myCommand.Fill(dsResult)
                myConnection.Close()
                Return dsResult
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                Dim dsResult As New DataSet
                ' On failure, the result is a DataSet with a single empty table named blank.
                ' Callers that read Tables(0) therefore get an empty table instead of an
                ' exception.
                dsResult.Tables.Add(New DataTable("blank"))
                Return dsResult
            End Try
        End Function
        ''' <summary>
        ''' Inserts when IDElements is 0 or negative and updates otherwise, returning the element's
        ''' ID on success and 0 on failure. Example: with IDElements 0 and an insert yielding 57,
        ''' the object's IDElements becomes 57 and 57 is returned. With IDElements 12, an update
        ''' returning True gives 12 and one returning False gives 0.
        ''' </summary>
        Public Function SaveElements(ByRef objElements As Transport.Elements) As Integer
            Dim ResultAddElements As Integer = 0
            If objElements Is Nothing Then Return ResultAddElements
            Try
                ' Both branches pass every field of the object except LastUpdated.
                If objElements.IDElements <= 0 Then
                    ' Must be a new object.. Do an insert
                    ResultAddElements = Me.AddElements(objElements.ElOrder, objElements.TabID, objElements.ElName, objElements.MobileElName, objElements.AuthorizedRoles, objElements.ShowMobile, objElements.ElImgOff, objElements.ElImgOn, objElements.PortalID, objElements.Release, objElements.ElColLeft, objElements.ElColRight, objElements.ElColCenter, objElements.ElCSSLeft, objElements.ElCSSRight, objElements.ElCSSCenter, objElements.ElCSSHeader, objElements.ElCSSFooter, objElements.ElURL, objElements.TitleBarID, objElements.ElType, objElements.ElItemID, objElements.RequireLogin, objElements.ReturnTo, objElements.ElStatus, objElements.Title, objElements.Description, objElements.TabListID, objElements.StatusBarID, objElements.MenuBarID, objElements.IsSecure, objElements.LinkInternal, objElements.LinkTabID, objElements.LinkelID, objElements.LinkPortalID, objElements.SearchText, objElements.MetaDesc, objElements.MetaKeyword, objElements.MetaAbstract, objElements.MetaAuthor, objElements.MetaRevisit, objElements.MetaRobots, objElements.MetaCopyright, objElements.MetaExpire, objElements.IsStart, objElements.MetaRefresh, objElements.MetaLocation, objElements.PageTop, objElements.PageOnLoad, objElements.PageOnRefresh, objElements.SkinsID, objElements.FacesID, objElements.PageTypeID, objElements.ElColHeader, objElements.ElColFooter, objElements.ElColALeft, objElements.ElColARight, objElements.ElColACenter, objElements.ElColAHeader, objElements.ElColAFooter, objElements.ElColVLeft, objElements.ElColVCenter, objElements.ElColVRight, objElements.ElColVHeader, objElements.ElColVFooter, objElements.lockFormat, objElements.AutoKeyword, objElements.PopupBarID)
                    ' The ID is written back even when the insert returns 0. The object then still
                    ' counts as new, so the next save inserts again.
                    objElements.IDElements = ResultAddElements
                Else
                    ' Must already be saved to the database.. Do an update
                    If Me.UpdateElements(objElements.IDElements, objElements.ElOrder, objElements.TabID, objElements.ElName, objElements.MobileElName, objElements.AuthorizedRoles, objElements.ShowMobile, objElements.ElImgOff, objElements.ElImgOn, objElements.PortalID, objElements.Release, objElements.ElColLeft, objElements.ElColRight, objElements.ElColCenter, objElements.ElCSSLeft, objElements.ElCSSRight, objElements.ElCSSCenter, objElements.ElCSSHeader, objElements.ElCSSFooter, objElements.ElURL, objElements.TitleBarID, objElements.ElType, objElements.ElItemID, objElements.RequireLogin, objElements.ReturnTo, objElements.ElStatus, objElements.Title, objElements.Description, objElements.TabListID, objElements.StatusBarID, objElements.MenuBarID, objElements.IsSecure, objElements.LinkInternal, objElements.LinkTabID, objElements.LinkelID, objElements.LinkPortalID, objElements.SearchText, objElements.MetaDesc, objElements.MetaKeyword, objElements.MetaAbstract, objElements.MetaAuthor, objElements.MetaRevisit, objElements.MetaRobots, objElements.MetaCopyright, objElements.MetaExpire, objElements.IsStart, objElements.MetaRefresh, objElements.MetaLocation, objElements.PageTop, objElements.PageOnLoad, objElements.PageOnRefresh, objElements.SkinsID, objElements.FacesID, objElements.PageTypeID, objElements.ElColHeader, objElements.ElColFooter, objElements.ElColALeft, objElements.ElColARight, objElements.ElColACenter, objElements.ElColAHeader, objElements.ElColAFooter, objElements.ElColVLeft, objElements.ElColVCenter, objElements.ElColVRight, objElements.ElColVHeader, objElements.ElColVFooter, objElements.lockFormat, objElements.AutoKeyword, objElements.PopupBarID) Then
                        ' Success
                        ResultAddElements = objElements.IDElements
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ' Any exception yields 0, the same value as a failed insert or update, so callers
                ' test for a positive result.
                ResultAddElements = 0
            End Try
            Return ResultAddElements
        End Function
        ''' <summary>
        ''' Changes only the title bar of one element instead of rewriting the whole record as
        ''' SaveElements does. It returns True unless an exception was caught, and as with the other
        ''' non-query calls, a missing row is not detected.
        ''' </summary>
        Public Function UpdateElementsTitleBarID(ByVal IDElements As Integer, ByVal TitleBarID As Integer) As Boolean
            Dim SuccessResult As Boolean = True
            Try
                ' Create Instance of Connection and Command Object
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_UpdateElementsTitleBarID", myConnection)

                ' Mark the Command as a SPROC
                myCommand.CommandType = CommandType.StoredProcedure

                ' Add Parameters to SPROC
                Dim parameterIDElements As New SqlParameter("@IDElements", SqlDbType.Int, 4)
                parameterIDElements.Value = IDElements
                myCommand.Parameters.Add(parameterIDElements)
                Dim parameterTitleBarID As New SqlParameter("@TitleBarID", SqlDbType.Int, 4)
                parameterTitleBarID.Value = TitleBarID
                myCommand.Parameters.Add(parameterTitleBarID)
                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
                ' Finished. Return

            Catch ex As Exception
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                SuccessResult = False
            End Try
            Return SuccessResult
        End Function
        ''' <summary>
        ''' Short insert through lgk_AddElementsShort that sends only these eleven values; every
        ''' other column is left to the procedure. It returns the new ID, or 0 when anything fails.
        ''' </summary>
        Public Function AddElements(ByVal ElOrder As Integer, ByVal TabID As Integer, ByVal ElName As String, ByVal MobileElName As String, ByVal AuthorizedRoles As String, ByVal ShowMobile As Boolean, ByVal PortalID As Integer, ByVal Release As Integer, ByVal TabListID As Integer, ByVal PageTypeID As Integer, Optional ByVal IsStart As Boolean = False) As Integer
            Dim ResultAddElements As Integer
            Try
                ' Create Instance of Connection and Command Object
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_AddElementsShort", myConnection)

                ' Mark the Command as a SPROC
                myCommand.CommandType = CommandType.StoredProcedure

                ' Add Parameters to SPROC
                Dim parameterIDElements As New SqlParameter("@IDElements", SqlDbType.Int, 4)
                ' Output only: the procedure fills this with the new ID, which is read after
                ' execution.
                parameterIDElements.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parameterIDElements)
                Dim parameterElOrder As New SqlParameter("@ElOrder", SqlDbType.Int, 4)
                parameterElOrder.Value = ElOrder
                myCommand.Parameters.Add(parameterElOrder)
                Dim parameterTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
                parameterTabID.Value = TabID
                myCommand.Parameters.Add(parameterTabID)
                ' With an explicit Size, SqlClient sends at most 50 characters, so a longer name
                ' is cut rather than rejected. A Nothing string leaves Value unset, and such a
                ' parameter is not sent at all; the procedure then uses its default or fails, and
                ' 0 is returned.
                Dim parameterElName As New SqlParameter("@ElName", SqlDbType.NVarChar, 50)
                parameterElName.Value = ElName
                myCommand.Parameters.Add(parameterElName)
                ' The same Size rule applies here at 255 characters, and to AuthorizedRoles below
                ' at 256.
                Dim parameterMobileElName As New SqlParameter("@MobileElName", SqlDbType.NVarChar, 255)
                parameterMobileElName.Value = MobileElName
                myCommand.Parameters.Add(parameterMobileElName)
                Dim parameterAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 256)
                parameterAuthorizedRoles.Value = AuthorizedRoles
                myCommand.Parameters.Add(parameterAuthorizedRoles)
                Dim parameterShowMobile As New SqlParameter("@ShowMobile", SqlDbType.Bit, 1)
                ' Yields 1 for True and 0 for False; Abs leaves either value unchanged.
                parameterShowMobile.Value = System.Math.Abs(If(ShowMobile, 1, 0))
                myCommand.Parameters.Add(parameterShowMobile)
                Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                parameterPortalID.Value = PortalID
                myCommand.Parameters.Add(parameterPortalID)
                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Value = Release
                myCommand.Parameters.Add(parameterRelease)
                Dim parameterTabListID As New SqlParameter("@TabListID", SqlDbType.Int, 4)
                parameterTabListID.Value = TabListID
                myCommand.Parameters.Add(parameterTabListID)
                Dim parameterIsStart As New SqlParameter("@IsStart", SqlDbType.Bit, 1)
                ' IsStart defaults to False when the caller omits it, so it is sent as 0.
                parameterIsStart.Value = If(IsStart, 1, 0)
                myCommand.Parameters.Add(parameterIsStart)
                ' Parameters are matched by name, so adding @PageTypeID last, after @IsStart, does
                ' not depend on the procedure's parameter order.
                Dim parameterPageTypeID As New SqlParameter("@PageTypeID", SqlDbType.Int, 4)
                parameterPageTypeID.Value = PageTypeID
                myCommand.Parameters.Add(parameterPageTypeID)
                ' Execute the command
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
                ' Finished. Return
                ' An output parameter keeps its value after Close. If the procedure leaves
                ' @IDElements NULL, converting DBNull to Integer on assignment throws, the catch
                ' runs, and 0 is returned.
                ResultAddElements = parameterIDElements.Value
            Catch ex As Exception
                ' Same handling as the other catches; the 0 set next is the only failure signal
                ' when errors are not raised.
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                ResultAddElements = 0
            End Try
            Return ResultAddElements
        End Function


#End Region

    End Class
End Namespace
