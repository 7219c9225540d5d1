Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.Practices.EnterpriseLibrary.Caching
Imports BrivaVan.Library
Imports BrivaVan.Transport


Namespace Data

    Partial Public Class ToolBarDB

        Inherits beldaVan.Data.Base

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Retrieves single object Tool SUB-level-Item information
        ''' </summary>
        ''' <returns>BrivaVan.Transport.ToolSubItem</returns>
        ''' -----------------------------------------------------------------------------
        Public Function GetSingleToolSubItemOBJ(ByVal IDToolSubItem As Integer) As BrivaVan.Transport.ToolSubItem
            ' Starts unassigned and is only set when a row is read, so the value returned stays
            ' empty unless the reader produced a row.
            Dim objToolSubItem As BrivaVan.Transport.ToolSubItem
            Dim sqlConnection1 As SqlConnection = Nothing
            Dim dr As SqlDataReader = Nothing
            Try
                ' mConnection is the connection string used by the whole class. The connection is
                ' declared outside the Try so that the catch block can still close it.
                sqlConnection1 = New SqlConnection(mConnection)
                ' Both single-item lookups in this file run this same stored procedure. The column
                ' names read below must match its result set exactly, or dr.Item throws and the
                ' catch path runs.
                Dim SqlCommand As New SqlCommand("lgk_GetSingleToolSubItem", sqlConnection1)

                SqlCommand.CommandType = CommandType.StoredProcedure

                ' Int with size 4 is the 32-bit SQL int, which matches the VB Integer argument, so
                ' any Integer ID, including 0 or a negative one, is sent unchanged. An ID with no
                ' matching row simply yields no row.
                Dim Param As New SqlParameter("@IDToolSubItem", SqlDbType.Int, 4)
                Param.Value = IDToolSubItem
                SqlCommand.Parameters.Add(Param)

                sqlConnection1.Open()

                ' SingleRow tells the provider that only one row is wanted. Only the first row is
                ' read in any case, so if the procedure returned several rows for one ID, the
                ' extra rows would be ignored.
                dr = SqlCommand.ExecuteReader(CommandBehavior.SingleRow)

                ' Read in first row. This contains the tool sub item information
                If Not dr Is Nothing Then
                    ' Read returns False when the procedure returned no rows. The object then
                    ' stays unassigned and no columns are touched.
                    If dr.Read Then
                        ' The object is created before any column is read. If a later cast
                        ' throws, the catch path discards this partly filled instance and returns
                        ' Nothing.
                        objToolSubItem = New BrivaVan.Transport.ToolSubItem()
                        ' Each column is converted with CType and no DBNull check. A NULL in any
                        ' of these columns makes the conversion throw InvalidCastException, so one
                        ' NULL value turns the whole lookup into the error path.
                        objToolSubItem.IDToolSubItem = CType(dr.Item("IDToolSubItem"), Integer)
                        objToolSubItem.ToolItemID = CType(dr.Item("ToolItemID"), Integer)
                        objToolSubItem.iName = CType(dr.Item("iName"), String)
                        objToolSubItem.Title = CType(dr.Item("Title"), String)
                        objToolSubItem.iAlt = CType(dr.Item("iAlt"), String)
                        objToolSubItem.Sort = CType(dr.Item("Sort"), Integer)
                        objToolSubItem.AppendVars = CType(dr.Item("AppendVars"), String)
                        objToolSubItem.tabType = CType(dr.Item("tabType"), Integer)
                        objToolSubItem.tabItemID = CType(dr.Item("tabItemID"), Integer)
                        objToolSubItem.Selected = CType(dr.Item("Selected"), Integer)
                        ' Internal, ShowTitle, ShowImage and the other Boolean fields are read as
                        ' real Booleans. Selected, EnableCounts and RequireLogin, on the other
                        ' hand, are read as Integer, so the column types must match these casts.
                        objToolSubItem.Internal = CType(dr.Item("Internal"), Boolean)
                        objToolSubItem.TabID = CType(dr.Item("TabID"), Integer)
                        objToolSubItem.ElementsID = CType(dr.Item("ElementsID"), Integer)
                        objToolSubItem.PortalID = CType(dr.Item("PortalID"), Integer)
                        objToolSubItem.EnableCounts = CType(dr.Item("EnableCounts"), Integer)
                        objToolSubItem.spCountType = CType(dr.Item("spCountType"), String)
                        objToolSubItem.AuthorizedRoles = CType(dr.Item("AuthorizedRoles"), String)
                        objToolSubItem.RequireLogin = CType(dr.Item("RequireLogin"), Integer)
                        objToolSubItem.Release = CType(dr.Item("Release"), Integer)
                        ' LastUpdated is filled on reads but is not one of the values
                        ' SaveToolSubItem passes to the add or update procedures.
                        objToolSubItem.LastUpdated = CType(dr.Item("LastUpdated"), Date)
                        objToolSubItem.iURL = CType(dr.Item("iURL"), String)
                        objToolSubItem.ShowTitle = CType(dr.Item("ShowTitle"), Boolean)
                        objToolSubItem.ShowImage = CType(dr.Item("ShowImage"), Boolean)
                        objToolSubItem.iCausesValidation = CType(dr.Item("iCausesValidation"), Boolean)
                        objToolSubItem.iClientSideOnClick = CType(dr.Item("iClientSideOnClick"), String)
                        objToolSubItem.iCssDown = CType(dr.Item("iCssDown"), String)
                        objToolSubItem.iCssOver = CType(dr.Item("iCssOver"), String)
                        objToolSubItem.iHeight = CType(dr.Item("iHeight"), String)
                        objToolSubItem.iID = CType(dr.Item("iID"), String)
                        objToolSubItem.iImage = CType(dr.Item("iImage"), String)
                        objToolSubItem.iImageDown = CType(dr.Item("iImageDown"), String)
                        objToolSubItem.iImageOver = CType(dr.Item("iImageOver"), String)
                        objToolSubItem.iIsDisabled = CType(dr.Item("iIsDisabled"), Boolean)
                        objToolSubItem.iItemType = CType(dr.Item("iItemType"), Integer)
                        objToolSubItem.iShortCut = CType(dr.Item("iShortCut"), String)
                        objToolSubItem.iLIcon = CType(dr.Item("iLIcon"), String)
                        objToolSubItem.iLIconDown = CType(dr.Item("iLIconDown"), String)
                        objToolSubItem.iLIconOver = CType(dr.Item("iLIconOver"), String)
                        objToolSubItem.iLIconWidth = CType(dr.Item("iLIconWidth"), Integer)
                        objToolSubItem.iLIconHeight = CType(dr.Item("iLIconHeight"), Integer)
                        objToolSubItem.iRIcon = CType(dr.Item("iRIcon"), String)
                        objToolSubItem.iRIconDown = CType(dr.Item("iRIconDown"), String)
                        objToolSubItem.iRIconOver = CType(dr.Item("iRIconOver"), String)
                        objToolSubItem.iRIconWidth = CType(dr.Item("iRIconWidth"), Integer)
                        objToolSubItem.iRIconHeight = CType(dr.Item("iRIconHeight"), Integer)
                        objToolSubItem.NoWrap = CType(dr.Item("NoWrap"), Boolean)
                        objToolSubItem.iSearchText = CType(dr.Item("iSearchText"), String)
                        objToolSubItem.iSCssDown = CType(dr.Item("iSCssDown"), String)
                        objToolSubItem.iSCssOver = CType(dr.Item("iSCssOver"), String)
                        objToolSubItem.iSImage = CType(dr.Item("iSImage"), String)
                        objToolSubItem.iSImageDown = CType(dr.Item("iSImageDown"), String)
                        objToolSubItem.iSImageOver = CType(dr.Item("iSImageOver"), String)
                        objToolSubItem.iSLIcon = CType(dr.Item("iSLIcon"), String)
                        objToolSubItem.iSLIconDown = CType(dr.Item("iSLIconDown"), String)
                        objToolSubItem.iSLIconOver = CType(dr.Item("iSLIconOver"), String)
                        objToolSubItem.iSRIcon = CType(dr.Item("iSRIcon"), String)
                        objToolSubItem.iSRIconDown = CType(dr.Item("iSRIconDown"), String)
                        objToolSubItem.iSRIconOver = CType(dr.Item("iSRIconOver"), String)
                        objToolSubItem.iURLTarget = CType(dr.Item("iURLTarget"), String)
                        objToolSubItem.iCss = CType(dr.Item("iCss"), String)
                        objToolSubItem.iSCss = CType(dr.Item("iSCss"), String)
                        objToolSubItem.iTextAlign = CType(dr.Item("iTextAlign"), Integer)
                        ' iWidth and iHeight are strings, unlike the icon widths and heights,
                        ' which are Integers. Any change to a property type must be matched by a
                        ' change to the cast here.
                        objToolSubItem.iWidth = CType(dr.Item("iWidth"), String)
                    End If
                End If
                ' The reader is closed before its connection. The catch block closes both as well.
                If Not dr Is Nothing Then dr.Close()
                ' Reached only on success. On this path the connection was opened above, so
                ' closing it returns it to the pool.
                sqlConnection1.Close()
            Catch exc As Exception
                ' The guards matter here because the failure may happen before the reader or even
                ' the connection was created. An exception from the SqlConnection constructor, for
                ' example, leaves both variables as Nothing.
                If Not dr Is Nothing Then dr.Close()
                If Not sqlConnection1 Is Nothing Then sqlConnection1.Close()
                ' Clears any partly filled object so that a caller never receives half-read data.
                objToolSubItem = Nothing
                ' With ThrowErrors set, the exception goes to RaiseError from the base class.
                ' Otherwise ExceptionManager publishes it and execution continues to the return
                ' below.
                If ThrowErrors = True Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If
            End Try
            ' Nothing when no row matched the ID, or when an error was published.
            Return objToolSubItem
        End Function


        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Retrieves single object Tool SUB-level-Item information
        ''' </summary>
        ''' <returns>DataSet</returns>
        ''' -----------------------------------------------------------------------------
        Public Function GetSingleToolSubItemDS(ByVal IDToolSubItem As Integer) As DataSet
            ' Gives the same lookup as GetSingleToolSubItemOBJ, but as an untyped DataSet. Callers
            ' read columns by name instead of through properties.
            Try
                Dim dsGetSingleToolSubItem As DataSet

                ' The connection is not opened explicitly. Fill opens a closed connection itself
                ' and closes it again when it finishes.
                Dim sqlConnection1 As New SqlConnection(mConnection)
                ' Despite its name, SqlCommand is a SqlDataAdapter. Its SelectCommand is created
                ' from the procedure name and the connection given here.
                Dim SqlCommand As New SqlDataAdapter("lgk_GetSingleToolSubItem", sqlConnection1)

                SqlCommand.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim Param As New SqlParameter("@IDToolSubItem", SqlDbType.Int, 4)
                Param.Value = IDToolSubItem
                SqlCommand.SelectCommand.Parameters.Add(Param)

                dsGetSingleToolSubItem = New DataSet
                ' Fill adds one table to the DataSet for the procedure's result set. If no row
                ' matches the ID, that table exists but has zero rows.
                SqlCommand.Fill(dsGetSingleToolSubItem)
                sqlConnection1.Close()
                ' On success the DataSet holds whatever the procedure returned, with the column
                ' types taken from the database, so NULLs stay as DBNull instead of causing a cast
                ' failure.
                Return dsGetSingleToolSubItem

            Catch exc As Exception

                ' Same error policy as the reader version: either RaiseError or publishing,
                ' followed by the fallback below.
                If ThrowErrors = True Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If
                ' The fallback DataSet holds one empty table named "blank". Code that reads
                ' Tables(0) therefore gets a table with zero rows instead of an index exception.
                Dim dsblank As New DataSet
                dsblank.Tables.Add(New DataTable("blank"))
                Return dsblank
            End Try
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Save a Tool SUB-level-Item object
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Public Function SaveToolSubItem(ByRef objToolSubItem As BrivaVan.Transport.ToolSubItem) As Integer
            ' 0 is the value meaning nothing was saved. It is returned for a missing object, a
            ' failed update and any handled exception.
            Dim retID As Integer = 0
            ' A Nothing argument returns 0 at once, without touching the database.
            If objToolSubItem Is Nothing Then Return retID
            Try
                ' Chooses insert or update from the ID alone. For example, IDToolSubItem = 0 or -1
                ' goes to AddToolSubItem, while IDToolSubItem = 12 goes to UpdateToolSubItem with
                ' ID 12.
                If objToolSubItem.IDToolSubItem <= 0 Then
                    ' The arguments are positional and must stay in the same order as
                    ' AddToolSubItem's parameter list. There is no IDToolSubItem, because the add
                    ' produces the ID, and LastUpdated is not passed on this path either.
                    retID = AddToolSubItem(objToolSubItem.ToolItemID, _
                                       objToolSubItem.iName, _
                                       objToolSubItem.Title, _
                                       objToolSubItem.iAlt, _
                                       objToolSubItem.Sort, _
                                       objToolSubItem.AppendVars, _
                                       objToolSubItem.tabType, _
                                       objToolSubItem.tabItemID, _
                                       objToolSubItem.Selected, _
                                       objToolSubItem.Internal, _
                                       objToolSubItem.TabID, _
                                       objToolSubItem.ElementsID, _
                                       objToolSubItem.PortalID, _
                                       objToolSubItem.EnableCounts, _
                                       objToolSubItem.spCountType, _
                                       objToolSubItem.AuthorizedRoles, _
                                       objToolSubItem.RequireLogin, _
                                       objToolSubItem.Release, _
                                       objToolSubItem.iURL, _
                                       objToolSubItem.ShowTitle, _
                                       objToolSubItem.ShowImage, _
                                       objToolSubItem.iCausesValidation, _
                                       objToolSubItem.iClientSideOnClick, _
                                       objToolSubItem.iCssDown, _
                                       objToolSubItem.iCssOver, _
                                       objToolSubItem.iHeight, _
                                       objToolSubItem.iID, _
                                       objToolSubItem.iImage, _
                                       objToolSubItem.iImageDown, _
                                       objToolSubItem.iImageOver, _
                                       objToolSubItem.iIsDisabled, _
                                       objToolSubItem.iItemType, _
                                       objToolSubItem.iShortCut, _
                                       objToolSubItem.iLIcon, _
                                       objToolSubItem.iLIconDown, _
                                       objToolSubItem.iLIconOver, _
                                       objToolSubItem.iLIconWidth, _
                                       objToolSubItem.iLIconHeight, _
                                       objToolSubItem.iRIcon, _
                                       objToolSubItem.iRIconDown, _
                                       objToolSubItem.iRIconOver, _
                                       objToolSubItem.iRIconWidth, _
                                       objToolSubItem.iRIconHeight, _
                                       objToolSubItem.NoWrap, _
                                       objToolSubItem.iSearchText, _
                                       objToolSubItem.iSCssDown, _
                                       objToolSubItem.iSCssOver, _
                                       objToolSubItem.iSImage, _
                                       objToolSubItem.iSImageDown, _
                                       objToolSubItem.iSImageOver, _
                                       objToolSubItem.iSLIcon, _
                                       objToolSubItem.iSLIconDown, _
                                       objToolSubItem.iSLIconOver, _
                                       objToolSubItem.iSRIcon, _
                                       objToolSubItem.iSRIconDown, _
                                       objToolSubItem.iSRIconOver, _
                                       objToolSubItem.iURLTarget, _
                                       objToolSubItem.iCss, _
                                       objToolSubItem.iSCss, _
                                       objToolSubItem.iTextAlign, _
                                       objToolSubItem.iWidth)
                    ' Because the parameter is ByRef and the object is updated in place, the
                    ' caller's object carries the new ID afterwards. If Add returns 57, both the
                    ' object and the result become 57. A result of 0 is also written back, so
                    ' saving the same object again would attempt another add.
                    objToolSubItem.IDToolSubItem = retID
                Else
                    ' Passes the existing ID first, followed by the same fields in the same order
                    ' as the add call. Reordering either call without changing the matching
                    ' procedure method would store values in the wrong fields.
                    If UpdateToolSubItem(objToolSubItem.IDToolSubItem, _
                                        objToolSubItem.ToolItemID, _
                                        objToolSubItem.iName, _
                                        objToolSubItem.Title, _
                                        objToolSubItem.iAlt, _
                                        objToolSubItem.Sort, _
                                        objToolSubItem.AppendVars, _
                                        objToolSubItem.tabType, _
                                        objToolSubItem.tabItemID, _
                                        objToolSubItem.Selected, _
                                        objToolSubItem.Internal, _
                                        objToolSubItem.TabID, _
                                        objToolSubItem.ElementsID, _
                                        objToolSubItem.PortalID, _
                                        objToolSubItem.EnableCounts, _
                                        objToolSubItem.spCountType, _
                                        objToolSubItem.AuthorizedRoles, _
                                        objToolSubItem.RequireLogin, _
                                        objToolSubItem.Release, _
                                        objToolSubItem.iURL, _
                                        objToolSubItem.ShowTitle, _
                                        objToolSubItem.ShowImage, _
                                        objToolSubItem.iCausesValidation, _
                                        objToolSubItem.iClientSideOnClick, _
                                        objToolSubItem.iCssDown, _
                                        objToolSubItem.iCssOver, _
                                        objToolSubItem.iHeight, _
                                        objToolSubItem.iID, _
                                        objToolSubItem.iImage, _
                                        objToolSubItem.iImageDown, _
                                        objToolSubItem.iImageOver, _
                                        objToolSubItem.iIsDisabled, _
                                        objToolSubItem.iItemType, _
                                        objToolSubItem.iShortCut, _
                                        objToolSubItem.iLIcon, _
                                        objToolSubItem.iLIconDown, _
                                        objToolSubItem.iLIconOver, _
                                        objToolSubItem.iLIconWidth, _
                                        objToolSubItem.iLIconHeight, _
                                        objToolSubItem.iRIcon, _
                                        objToolSubItem.iRIconDown, _
                                        objToolSubItem.iRIconOver, _
                                        objToolSubItem.iRIconWidth, _
                                        objToolSubItem.iRIconHeight, _
                                        objToolSubItem.NoWrap, _
                                        objToolSubItem.iSearchText, _
                                        objToolSubItem.iSCssDown, _
                                        objToolSubItem.iSCssOver, _
                                        objToolSubItem.iSImage, _
                                        objToolSubItem.iSImageDown, _
                                        objToolSubItem.iSImageOver, _
                                        objToolSubItem.iSLIcon, _
                                        objToolSubItem.iSLIconDown, _
                                        objToolSubItem.iSLIconOver, _
                                        objToolSubItem.iSRIcon, _
                                        objToolSubItem.iSRIconDown, _
                                        objToolSubItem.iSRIconOver, _
                                        objToolSubItem.iURLTarget, _
                                        objToolSubItem.iCss, _
                                        objToolSubItem.iSCss, _
                                        objToolSubItem.iTextAlign, _
                                        objToolSubItem.iWidth) = True Then
                        ' The ID is returned only when the update reports True. A False result
                        ' leaves retID at 0, so for an object with ID 12, a refused update returns
                        ' 0 instead of 12.
                        retID = objToolSubItem.IDToolSubItem
                    End If ' False Return
                End If ' 0 Add Return
            Catch exc As Exception
                ' Any exception from Add or Update ends here. When ThrowErrors is off, the save is
                ' reported as 0.
                If ThrowErrors = True Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If
                ' Resets the result even if Add had already returned an ID before a later step
                ' failed. In the add path, though, the object's IDToolSubItem may already have
                ' been set by then.
                retID = 0
            End Try
            ' Callers can treat any positive value as the saved row's ID and 0 as nothing saved.
            Return retID
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Retrieves Tool SUB-level-Item information
        ''' </summary>
        ''' <returns>Array of ToolSubItem objects</returns>
        ''' -----------------------------------------------------------------------------
        Public Function GetToolSubItemOBJ(ByVal ToolItemID As Integer) As BrivaVan.Transport.ToolSubItem()
            ' Builds an array of every sub-item that GetToolSubItemDS returns for one parent
            ' ToolItemID.
            Try
                Dim objToolSubItem As BrivaVan.Transport.ToolSubItem
                Dim drToolSubItems As DataRowView
                ' GetToolSubItemDS is another method of this class. Only its first table is used,
                ' and if the DataSet has no tables, Tables(0) throws and the catch below runs.
                Dim dsToolSubItems As DataSet = GetToolSubItemDS(ToolItemID)
                ' The DataView has no sort or filter set, so rows come out in the order the table
                ' holds them, and that order becomes the array order.
                Dim dvToolSubItemss As New DataView(dsToolSubItems.Tables(0))
                ' An empty result returns Nothing rather than a zero-length array, so callers must
                ' check for Nothing before they loop.
                If dvToolSubItemss.Count > 0 Then
                    Dim intLoop As Integer
                    ' VB array bounds are upper indexes, so Count - 1 gives exactly Count slots.
                    ' For example, 3 rows give indexes 0 to 2.
                    Dim arrToolSubItemss(dvToolSubItemss.Count - 1) As BrivaVan.Transport.ToolSubItem
                    ' Each row is converted in turn. A DBNull in any column throws during the
                    ' cast, and the whole call then falls back, so no partial array is returned.
                    For Each drToolSubItems In dvToolSubItemss
                        ' This uses the full ToolSubItem constructor, which takes every field by
                        ' position, including IDToolSubItem and LastUpdated. If the constructor's
                        ' parameter order changes, this argument list must be reordered to match.
                        objToolSubItem = New ToolSubItem(CType(drToolSubItems("IDToolSubItem"), Integer), _
                            CType(drToolSubItems("ToolItemID"), Integer), _
                                CType(drToolSubItems("iName"), String), _
                                CType(drToolSubItems("Title"), String), _
                                CType(drToolSubItems("iAlt"), String), _
                                CType(drToolSubItems("Sort"), Integer), _
                                CType(drToolSubItems("AppendVars"), String), _
                                CType(drToolSubItems("tabType"), Integer), _
                                CType(drToolSubItems("tabItemID"), Integer), _
                                CType(drToolSubItems("Selected"), Integer), _
                                CType(drToolSubItems("Internal"), Boolean), _
                                CType(drToolSubItems("TabID"), Integer), _
                                CType(drToolSubItems("ElementsID"), Integer), _
                                CType(drToolSubItems("PortalID"), Integer), _
                                CType(drToolSubItems("EnableCounts"), Integer), _
                                CType(drToolSubItems("spCountType"), String), _
                                CType(drToolSubItems("AuthorizedRoles"), String), _
                                CType(drToolSubItems("RequireLogin"), Integer), _
                                CType(drToolSubItems("Release"), Integer), _
                                CType(drToolSubItems("LastUpdated"), Date), _
                                CType(drToolSubItems("iURL"), String), _
                                CType(drToolSubItems("ShowTitle"), Boolean), _
                                CType(drToolSubItems("ShowImage"), Boolean), _
                                CType(drToolSubItems("iCausesValidation"), Boolean), _
                                CType(drToolSubItems("iClientSideOnClick"), String), _
                                CType(drToolSubItems("iCssDown"), String), _
                                CType(drToolSubItems("iCssOver"), String), _
                                CType(drToolSubItems("iHeight"), String), _
                                CType(drToolSubItems("iID"), String), _
                                CType(drToolSubItems("iImage"), String), _
                                CType(drToolSubItems("iImageDown"), String), _
                                CType(drToolSubItems("iImageOver"), String), _
                                CType(drToolSubItems("iIsDisabled"), Boolean), _
                                CType(drToolSubItems("iItemType"), Integer), _
                                CType(drToolSubItems("iShortCut"), String), _
                                CType(drToolSubItems("iLIcon"), String), _
                                CType(drToolSubItems("iLIconDown"), String), _
                                CType(drToolSubItems("iLIconOver"), String), _
                                CType(drToolSubItems("iLIconWidth"), Integer), _
                                CType(drToolSubItems("iLIconHeight"), Integer), _
                                CType(drToolSubItems("iRIcon"), String), _
                                CType(drToolSubItems("iRIconDown"), String), _
                                CType(drToolSubItems("iRIconOver"), String), _
                                CType(drToolSubItems("iRIconWidth"), Integer), _
                                CType(drToolSubItems("iRIconHeight"), Integer), _
                                CType(drToolSubItems("NoWrap"), Boolean), _
                                CType(drToolSubItems("iSearchText"), String), _
                                CType(drToolSubItems("iSCssDown"), String), _
                                CType(drToolSubItems("iSCssOver"), String), _
                                CType(drToolSubItems("iSImage"), String), _
                                CType(drToolSubItems("iSImageDown"), String), _
                                CType(drToolSubItems("iSImageOver"), String), _
                                CType(drToolSubItems("iSLIcon"), String), _
                                CType(drToolSubItems("iSLIconDown"), String), _
                                CType(drToolSubItems("iSLIconOver"), String), _
                                CType(drToolSubItems("iSRIcon"), String), _
                                CType(drToolSubItems("iSRIconDown"), String), _
                                CType(drToolSubItems("iSRIconOver"), String), _
                                CType(drToolSubItems("iURLTarget"), String), _
                                CType(drToolSubItems("iCss"), String), _
                                CType(drToolSubItems("iSCss"), String), _
                                CType(drToolSubItems("iTextAlign"), Integer), _
                                CType(drToolSubItems("iWidth"), String))
                        ' intLoop starts at the Integer default of 0 and rises by one per row, so
                        ' the slots fill in view order and every slot is filled.
                        arrToolSubItemss.SetValue(objToolSubItem, intLoop)
                        intLoop += 1
                    Next
                    ' Returns from inside the If. This is the only path that yields a non-empty
                    ' result.
                    Return arrToolSubItemss

                End If
                ' Reached only when the first table had no rows.
                Return Nothing
            Catch exc As Exception
                ' Errors from GetToolSubItemDS and from the per-row casts are all handled here
                ' under the same ThrowErrors policy.
                If ThrowErrors = True Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If
                ' After a handled error the result is Nothing, the same as an empty result.
                ' Callers therefore cannot tell a failure from "no sub-items" by the return value
                ' alone.
                Return Nothing
            End Try
        End Function

    End Class

End Namespace
