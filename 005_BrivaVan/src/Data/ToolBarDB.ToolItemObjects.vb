' Stores and loads toolbar item rows through SQL Server stored procedures, mapping them to and
' from Transport.ToolItem objects. Reads come in two forms: a single item, as a raw DataSet or as
' a filled object, and a toolbar's whole item list, turned row by row into an array. Writes go
' through SaveToolItem, which picks insert or update from the item's ID, and SaveAllToolItem
' repeats it over an array. Every method handles exceptions the same way. When ThrowErrors is set
' the error goes to RaiseError, otherwise it is published through the Exception Management block,
' and the method falls back to a value such as False, 0, Nothing or an empty DataSet.
Imports System.Data.SqlClient
Imports BrivaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Namespace Data
Partial Public Class ToolBarDB
    Inherits beldaVan.Data.Base

    ''' <summary>
    ''' Runs lgk_CloneToolSubItemStyles for one sub-item ID. The result is True only when execution
    ''' gets past the call without an exception. On failure the function value is never assigned, so
    ''' it keeps the Boolean default False.
    ''' </summary>
    Public Function CloneToolSubItemStyles(ByVal IDToolSubItem As Integer) As Boolean

        Try

            Dim myConnection As New SqlConnection(mConnection)
            Dim MyCommand As New SqlCommand("lgk_CloneToolSubItemStyles", myConnection)
            MyCommand.CommandType = CommandType.StoredProcedure
            Dim prmIDToolSubItem As New SqlParameter("@IDToolSubItem", SqlDbType.Int, 4)
            prmIDToolSubItem.Value = IDToolSubItem
            MyCommand.Parameters.Add(prmIDToolSubItem)
            ' The command must have an open connection by the time ExecuteNonQueryAndClose runs
            ' it, so Open comes last, after the parameter is bound.
            myConnection.Open()
            ExecuteNonQueryAndClose(MyCommand)

            CloneToolSubItemStyles = True

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Unlike CloneToolSubItemStyles, this assumes success up front and sets False only in the
    ''' Catch. The outcome is the same: True unless an exception was raised. A delete that matches
    ''' no row still returns True, because nothing here looks at an affected-row count.
    ''' </summary>
    Public Function DeleteToolItem(ByVal IDToolItem As Integer) As Boolean

        DeleteToolItem = True

        Try

            Dim myConnection As New SqlConnection(mConnection)
            Dim MyCommand As New SqlCommand("lgk_DeleteToolItem", myConnection)
            MyCommand.CommandType = CommandType.StoredProcedure
            Dim prmIDToolItem As New SqlParameter("@IDToolItem", SqlDbType.Int, 4)
            prmIDToolItem.Value = IDToolItem
            MyCommand.Parameters.Add(prmIDToolItem)
            myConnection.Open()
            ExecuteNonQueryAndClose(MyCommand)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            DeleteToolItem = False
        End Try

    End Function

    ''' <summary>
    ''' Saves each item in turn and returns how many saves gave a positive ID. A Nothing array gives
    ''' -1 and an empty array gives 0, so callers can tell the two apart. ToolItem is a reference
    ''' type, since it is compared with Is Nothing, so IDs assigned to new items during the save
    ''' show up in the caller's array.
    ''' </summary>
    Public Function SaveAllToolItem(ByRef objToolItem() As Transport.ToolItem) As Integer

        Dim intProcessed As Integer
        Dim objc As Transport.ToolItem

        ' object returned will be null if there is no record
        If objToolItem Is Nothing Then
            Return -1
        End If

        intProcessed = 0

        Try

            For Each objc In objToolItem
                ' SaveToolItem catches its own errors and returns 0, and it returns 0 for a
                ' Nothing element too. A failing item is simply left out of the count and the loop
                ' carries on. Example: three items where the second fails give 2.
                If SaveToolItem(objc) > 0 Then intProcessed = intProcessed + 1
            Next

        Catch ex As Exception
            ' Reached only if the loop itself fails; the count gathered so far is still returned
            ' below, so the total can be partial.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

        Return intProcessed

    End Function

    ''' <summary>
    ''' Loads one item by ID into a new ToolItem, copying the columns one by one, and returns
    ''' Nothing when no row comes back or when any step fails.
    ''' </summary>
    Public Function GetSingleToolItemOBJ(ByVal IDToolItem As Integer) As Transport.ToolItem

        Dim reader As SqlDataReader = Nothing
        Dim conn As SqlConnection = Nothing
        Try

            Dim mySqlCommand As SqlCommand
            conn = New SqlConnection(mConnection)

            mySqlCommand = New SqlCommand("lgk_GetSingleToolItem", conn)
            mySqlCommand.CommandType = CommandType.StoredProcedure

            Dim prmIDToolItem As New SqlParameter("@IDToolItem", SqlDbType.Int, 4)
            prmIDToolItem.Value = IDToolItem
            mySqlCommand.Parameters.Add(prmIDToolItem)

            conn.Open()
            ' CloseConnection ties the connection's lifetime to the reader, so the single
            ' reader.Close on the success path also closes the connection.
            reader = mySqlCommand.ExecuteReader(CommandBehavior.CloseConnection)
            If Not reader Is Nothing Then
                ' Only the first row is read. If the procedure returns no rows, the function value
                ' is never assigned and the caller gets Nothing.
                If reader.Read Then

                    GetSingleToolItemOBJ = New Transport.ToolItem

                    ' Every column read below must be non-NULL, since CType cannot convert DBNull.
                    ' A failed cast jumps to Catch, which drops the partly filled ToolItem and
                    ' returns Nothing.
                    GetSingleToolItemOBJ.IDToolItem = CType(reader("IDToolItem"), Integer)

                    GetSingleToolItemOBJ.ToolBarID = CType(reader("ToolBarID"), Integer)

                    GetSingleToolItemOBJ.iName = CType(reader("iName"), String)

                    GetSingleToolItemOBJ.Title = CType(reader("Title"), String)

                    GetSingleToolItemOBJ.iAlt = CType(reader("iAlt"), String)

                    GetSingleToolItemOBJ.Sort = CType(reader("Sort"), Integer)

                    GetSingleToolItemOBJ.AppendVars = CType(reader("AppendVars"), String)

                    GetSingleToolItemOBJ.tabType = CType(reader("tabType"), Integer)

                    GetSingleToolItemOBJ.tabItemID = CType(reader("tabItemID"), Integer)

                    GetSingleToolItemOBJ.Selected = CType(reader("Selected"), Integer)

                    GetSingleToolItemOBJ.Internal = CType(reader("Internal"), Boolean)

                    GetSingleToolItemOBJ.TabID = CType(reader("TabID"), Integer)

                    GetSingleToolItemOBJ.ElementsID = CType(reader("ElementsID"), Integer)

                    GetSingleToolItemOBJ.PortalID = CType(reader("PortalID"), Integer)

                    GetSingleToolItemOBJ.EnableCounts = CType(reader("EnableCounts"), Integer)

                    GetSingleToolItemOBJ.spCountType = CType(reader("spCountType"), String)

                    GetSingleToolItemOBJ.AuthorizedRoles = CType(reader("AuthorizedRoles"), String)

                    GetSingleToolItemOBJ.RequireLogin = CType(reader("RequireLogin"), Integer)

                    GetSingleToolItemOBJ.Release = CType(reader("Release"), Integer)

                    ' LastUpdated is read back here, but SaveToolItem passes it to neither
                    ' AddToolItem nor UpdateToolItem, so the value loaded from the database is
                    ' never written back.
                    GetSingleToolItemOBJ.LastUpdated = CType(reader("LastUpdated"), Date)

                    GetSingleToolItemOBJ.iURL = CType(reader("iURL"), String)

                    GetSingleToolItemOBJ.ShowTitle = CType(reader("ShowTitle"), Boolean)

                    GetSingleToolItemOBJ.ShowImage = CType(reader("ShowImage"), Boolean)

                    GetSingleToolItemOBJ.gCss = CType(reader("gCss"), String)

                    GetSingleToolItemOBJ.gHeight = CType(reader("gHeight"), String)

                    GetSingleToolItemOBJ.gItemSpacing = CType(reader("gItemSpacing"), Integer)

                    GetSingleToolItemOBJ.gSelectedCss = CType(reader("gSelectedCss"), String)

                    GetSingleToolItemOBJ.gWidth = CType(reader("gWidth"), String)

                    GetSingleToolItemOBJ.iCausesValidation = CType(reader("iCausesValidation"), Boolean)

                    GetSingleToolItemOBJ.iClientSideOnClick = CType(reader("iClientSideOnClick"), String)

                    GetSingleToolItemOBJ.iCssDown = CType(reader("iCssDown"), String)

                    GetSingleToolItemOBJ.iCssOver = CType(reader("iCssOver"), String)

                    GetSingleToolItemOBJ.iHeight = CType(reader("iHeight"), String)

                    GetSingleToolItemOBJ.GroupID = CType(reader("GroupID"), String)

                    GetSingleToolItemOBJ.iID = CType(reader("iID"), String)

                    GetSingleToolItemOBJ.iImage = CType(reader("iImage"), String)

                    GetSingleToolItemOBJ.iImageDown = CType(reader("iImageDown"), String)

                    GetSingleToolItemOBJ.iImageOver = CType(reader("iImageOver"), String)

                    GetSingleToolItemOBJ.iIsDisabled = CType(reader("iIsDisabled"), Boolean)

                    GetSingleToolItemOBJ.iItemType = CType(reader("iItemType"), Integer)

                    GetSingleToolItemOBJ.iShortCut = CType(reader("iShortCut"), String)

                    GetSingleToolItemOBJ.iLIcon = CType(reader("iLIcon"), String)

                    GetSingleToolItemOBJ.iLIconDown = CType(reader("iLIconDown"), String)

                    GetSingleToolItemOBJ.iLIconOver = CType(reader("iLIconOver"), String)

                    GetSingleToolItemOBJ.iLIconWidth = CType(reader("iLIconWidth"), Integer)

                    GetSingleToolItemOBJ.iLIconHeight = CType(reader("iLIconHeight"), Integer)

                    GetSingleToolItemOBJ.iRIcon = CType(reader("iRIcon"), String)

                    GetSingleToolItemOBJ.iRIconDown = CType(reader("iRIconDown"), String)

                    GetSingleToolItemOBJ.iRIconOver = CType(reader("iRIconOver"), String)

                    GetSingleToolItemOBJ.iRIconWidth = CType(reader("iRIconWidth"), Integer)

                    GetSingleToolItemOBJ.iRIconHeight = CType(reader("iRIconHeight"), Integer)

                    GetSingleToolItemOBJ.NoWrap = CType(reader("NoWrap"), Boolean)

                    GetSingleToolItemOBJ.iSearchText = CType(reader("iSearchText"), String)

                    GetSingleToolItemOBJ.iSCssDown = CType(reader("iSCssDown"), String)

                    GetSingleToolItemOBJ.iSCssOver = CType(reader("iSCssOver"), String)

                    GetSingleToolItemOBJ.iSImage = CType(reader("iSImage"), String)

                    GetSingleToolItemOBJ.iSImageDown = CType(reader("iSImageDown"), String)

                    GetSingleToolItemOBJ.iSImageOver = CType(reader("iSImageOver"), String)

                    GetSingleToolItemOBJ.iSLIcon = CType(reader("iSLIcon"), String)

                    GetSingleToolItemOBJ.iSLIconDown = CType(reader("iSLIconDown"), String)

                    GetSingleToolItemOBJ.iSLIconOver = CType(reader("iSLIconOver"), String)

                    GetSingleToolItemOBJ.iSRIcon = CType(reader("iSRIcon"), String)

                    GetSingleToolItemOBJ.iSRIconDown = CType(reader("iSRIconDown"), String)

                    GetSingleToolItemOBJ.iSRIconOver = CType(reader("iSRIconOver"), String)

                    GetSingleToolItemOBJ.iURLTarget = CType(reader("iURLTarget"), String)

                    GetSingleToolItemOBJ.iCss = CType(reader("iCss"), String)

                    GetSingleToolItemOBJ.iSCss = CType(reader("iSCss"), String)

                    GetSingleToolItemOBJ.iTextAlign = CType(reader("iTextAlign"), Integer)

                    GetSingleToolItemOBJ.iWidth = CType(reader("iWidth"), String)

                End If
            End If
            If Not reader Is Nothing Then reader.Close()

        Catch ex As Exception
            ' Both are closed explicitly here because, when the error came from Open or
            ' ExecuteReader, no reader exists yet and the connection would otherwise stay open.
            If Not reader Is Nothing Then reader.Close()
            If Not conn Is Nothing Then conn.Close()
            GetSingleToolItemOBJ = Nothing
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Runs the same procedure as GetSingleToolItemOBJ but returns the raw result. Null columns
    ''' survive as DBNull here instead of failing a cast, so this suits callers that must handle
    ''' incomplete rows.
    ''' </summary>
    Public Function GetSingleToolItemDS(ByVal IDToolItem As Integer) As DataSet
        Try

            Dim conn As New SqlConnection(mConnection)
            Dim sqlComm As New SqlDataAdapter("lgk_GetSingleToolItem", conn)

            sqlComm.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim prmIDToolItem As New SqlParameter("@IDToolItem", SqlDbType.Int, 4)
            prmIDToolItem.Value = IDToolItem
            sqlComm.SelectCommand.Parameters.Add(prmIDToolItem)

            Dim ds As New DataSet
            ' Fill opens the closed connection itself and closes it again when done, which is why
            ' no explicit Open appears; the Close that follows finds it already closed.
            sqlComm.Fill(ds)
            conn.Close()

            Return ds

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

            ' The error result is a DataSet holding one empty table named blank. Callers that read
            ' Tables(0) therefore get zero rows instead of an index error.
            Dim ds As New DataSet
            Dim dt As New DataTable("blank")
            ds.Tables.Add(dt)
            Return ds

        End Try

    End Function

    ''' <summary>
    ''' Inserts when IDToolItem is zero or negative and updates otherwise, returning the row's ID,
    ''' or 0 on failure. Example: an item with ID 0 for which AddToolItem returns 57 gets IDToolItem
    ''' set to 57, and the call returns 57. Saving it again takes the update branch and returns 57
    ''' when UpdateToolItem reports True.
    ''' </summary>
    Public Function SaveToolItem(ByRef objToolItem As Transport.ToolItem) As Integer

        Dim outNew As Integer = 0

        ' object returned will be null if there is no record
        If objToolItem Is Nothing Then
            Return outNew
        End If

        Try
            If objToolItem.IDToolItem <= 0 Then

                outNew = AddToolItem(objToolItem.ToolBarID, objToolItem.iName, objToolItem.Title, objToolItem.iAlt, objToolItem.Sort, objToolItem.AppendVars, objToolItem.tabType, objToolItem.tabItemID, objToolItem.Selected, objToolItem.Internal, objToolItem.TabID, objToolItem.ElementsID, objToolItem.PortalID, objToolItem.EnableCounts, objToolItem.spCountType, objToolItem.AuthorizedRoles, objToolItem.RequireLogin, objToolItem.Release, objToolItem.iURL, objToolItem.ShowTitle, objToolItem.ShowImage, objToolItem.gCss, objToolItem.gHeight, objToolItem.gItemSpacing, objToolItem.gSelectedCss, objToolItem.gWidth, objToolItem.iCausesValidation, objToolItem.iClientSideOnClick, objToolItem.iCssDown, objToolItem.iCssOver, objToolItem.iHeight, objToolItem.GroupID, objToolItem.iID, objToolItem.iImage, objToolItem.iImageDown, objToolItem.iImageOver, objToolItem.iIsDisabled, objToolItem.iItemType, objToolItem.iShortCut, objToolItem.iLIcon, objToolItem.iLIconDown, objToolItem.iLIconOver, objToolItem.iLIconWidth, objToolItem.iLIconHeight, objToolItem.iRIcon, objToolItem.iRIconDown, objToolItem.iRIconOver, objToolItem.iRIconWidth, objToolItem.iRIconHeight, objToolItem.NoWrap, objToolItem.iSearchText, objToolItem.iSCssDown, objToolItem.iSCssOver, objToolItem.iSImage, objToolItem.iSImageDown, objToolItem.iSImageOver, objToolItem.iSLIcon, objToolItem.iSLIconDown, objToolItem.iSLIconOver, objToolItem.iSRIcon, objToolItem.iSRIconDown, objToolItem.iSRIconOver, objToolItem.iURLTarget, objToolItem.iCss, objToolItem.iSCss, objToolItem.iTextAlign, objToolItem.iWidth)
                ' The returned ID is written back whatever its value. An insert that yields 0
                ' leaves the item still marked as new, so the next save inserts again.
                objToolItem.IDToolItem = outNew

            Else

                If UpdateToolItem(objToolItem.IDToolItem, objToolItem.ToolBarID, objToolItem.iName, objToolItem.Title, objToolItem.iAlt, objToolItem.Sort, objToolItem.AppendVars, objToolItem.tabType, objToolItem.tabItemID, objToolItem.Selected, objToolItem.Internal, objToolItem.TabID, objToolItem.ElementsID, objToolItem.PortalID, objToolItem.EnableCounts, objToolItem.spCountType, objToolItem.AuthorizedRoles, objToolItem.RequireLogin, objToolItem.Release, objToolItem.iURL, objToolItem.ShowTitle, objToolItem.ShowImage, objToolItem.gCss, objToolItem.gHeight, objToolItem.gItemSpacing, objToolItem.gSelectedCss, objToolItem.gWidth, objToolItem.iCausesValidation, objToolItem.iClientSideOnClick, objToolItem.iCssDown, objToolItem.iCssOver, objToolItem.iHeight, objToolItem.GroupID, objToolItem.iID, objToolItem.iImage, objToolItem.iImageDown, objToolItem.iImageOver, objToolItem.iIsDisabled, objToolItem.iItemType, objToolItem.iShortCut, objToolItem.iLIcon, objToolItem.iLIconDown, objToolItem.iLIconOver, objToolItem.iLIconWidth, objToolItem.iLIconHeight, objToolItem.iRIcon, objToolItem.iRIconDown, objToolItem.iRIconOver, objToolItem.iRIconWidth, objToolItem.iRIconHeight, objToolItem.NoWrap, objToolItem.iSearchText, objToolItem.iSCssDown, objToolItem.iSCssOver, objToolItem.iSImage, objToolItem.iSImageDown, objToolItem.iSImageOver, objToolItem.iSLIcon, objToolItem.iSLIconDown, objToolItem.iSLIconOver, objToolItem.iSRIcon, objToolItem.iSRIconDown, objToolItem.iSRIconOver, objToolItem.iURLTarget, objToolItem.iCss, objToolItem.iSCss, objToolItem.iTextAlign, objToolItem.iWidth) Then
                    ' When UpdateToolItem returns False, outNew stays 0, the same value the Catch
                    ' produces, so callers cannot tell a refused update from an exception.
                    outNew = objToolItem.IDToolItem
                End If
            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            outNew = 0
        End Try

        Return outNew

    End Function

    ''' <summary>
    ''' Loads all items of one toolbar through GetToolItemDS and builds one ToolItem per row, in the
    ''' order of the first table. No rows gives Nothing rather than an empty array, so callers must
    ''' test for Nothing before looping.
    ''' </summary>
    Public Function GetToolItemOBJ(ByVal ToolBarID As Integer) As Transport.ToolItem()
        Try
            Dim ds As DataSet
            ds = GetToolItemDS(ToolBarID)

            Dim dataView As DataView

            ' Only the first table is used. A DataSet with no tables makes this line throw, and
            ' the Catch then returns Nothing.
            dataView = New DataView(ds.Tables(0))

            If dataView.Count > 0 Then

                ' VB array declarations give the upper index, not the length: with 3 rows the
                ' array is declared with 2 and q fills indices 0 to 2.
                Dim TabControl(dataView.Count - 1) As Transport.ToolItem
                Dim q As Integer = 0
                For Each dr As DataRowView In dataView

                    ' The constructor arguments follow the column order, with LastUpdated
                    ' twentieth. Any DBNull value makes its CType throw, and the Catch then
                    ' discards every row built so far and returns Nothing for the whole toolbar.
                    TabControl(q) = New Transport.ToolItem(CType(dr("IDToolItem"), Integer), CType(dr("ToolBarID"), Integer), CType(dr("iName"), String), CType(dr("Title"), String), CType(dr("iAlt"), String), CType(dr("Sort"), Integer), CType(dr("AppendVars"), String), CType(dr("tabType"), Integer), CType(dr("tabItemID"), Integer), CType(dr("Selected"), Integer), CType(dr("Internal"), Boolean), CType(dr("TabID"), Integer), CType(dr("ElementsID"), Integer), CType(dr("PortalID"), Integer), CType(dr("EnableCounts"), Integer), CType(dr("spCountType"), String), CType(dr("AuthorizedRoles"), String), CType(dr("RequireLogin"), Integer), CType(dr("Release"), Integer), CType(dr("LastUpdated"), Date), CType(dr("iURL"), String), CType(dr("ShowTitle"), Boolean), CType(dr("ShowImage"), Boolean), CType(dr("gCss"), String), CType(dr("gHeight"), String), CType(dr("gItemSpacing"), Integer), CType(dr("gSelectedCss"), String), CType(dr("gWidth"), String), CType(dr("iCausesValidation"), Boolean), CType(dr("iClientSideOnClick"), String), CType(dr("iCssDown"), String), CType(dr("iCssOver"), String), CType(dr("iHeight"), String), CType(dr("GroupID"), String), CType(dr("iID"), String), CType(dr("iImage"), String), CType(dr("iImageDown"), String), CType(dr("iImageOver"), String), CType(dr("iIsDisabled"), Boolean), CType(dr("iItemType"), Integer), CType(dr("iShortCut"), String), CType(dr("iLIcon"), String), CType(dr("iLIconDown"), String), CType(dr("iLIconOver"), String), CType(dr("iLIconWidth"), Integer), CType(dr("iLIconHeight"), Integer), CType(dr("iRIcon"), String), CType(dr("iRIconDown"), String), CType(dr("iRIconOver"), String), CType(dr("iRIconWidth"), Integer), CType(dr("iRIconHeight"), Integer), CType(dr("NoWrap"), Boolean), CType(dr("iSearchText"), String), CType(dr("iSCssDown"), String), CType(dr("iSCssOver"), String), CType(dr("iSImage"), String), CType(dr("iSImageDown"), String), CType(dr("iSImageOver"), String), CType(dr("iSLIcon"), String), CType(dr("iSLIconDown"), String), CType(dr("iSLIconOver"), String), CType(dr("iSRIcon"), String), CType(dr("iSRIconDown"), String), CType(dr("iSRIconOver"), String), CType(dr("iURLTarget"), String), CType(dr("iCss"), String), CType(dr("iSCss"), String), CType(dr("iTextAlign"), Integer), CType(dr("iWidth"), String))
                    q = q + 1
                Next

                Return TabControl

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

End Class
End Namespace
