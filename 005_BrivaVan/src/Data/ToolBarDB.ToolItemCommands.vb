' Runs the toolbar item stored procedures against SQL Server: updating an item from its many
' display settings, flipping its release flag, copying it, reading a toolbar's items as a reader
' or a DataSet, reading one item, deleting a sub item, and saving a batch of sub items. Each
' method builds a fresh connection from mConnection and a stored-procedure command, binds typed
' parameters by name, opens the connection and passes the command to an inherited helper. Each
' catch either hands the exception to RaiseError when ThrowErrors is set or publishes it, then
' falls back to a result that signals failure, such as False, 0, Nothing, an empty DataSet or a
' partial count, which callers must check. The methods keep no state of their own between calls,
' so they can be called in any order.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan.Transport

Namespace Data

    Partial Public Class ToolBarDB
        Inherits beldaVan.Data.Base

        ''' <summary>
        ''' Update ToolBar Item Record Information
        ''' </summary>
        Public Function UpdateToolItem(ByVal IDToolItem As Integer, ByVal ToolBarID As Integer, ByVal iName As String, ByVal Title As String, ByVal iAlt As String, ByVal Sort As Integer, ByVal AppendVars As String, _
                                             ByVal tabType As Integer, ByVal tabItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, _
                                             ByVal PortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal RequireLogin As Integer, ByVal Release As Integer, _
                                             ByVal iURL As String, ByVal ShowTitle As Boolean, ByVal ShowImage As Boolean, _
                                             ByVal gCss As String, ByVal gHeight As String, ByVal gItemSpacing As Integer, _
                                             ByVal gSelectedCss As String, ByVal gWidth As String, _
                                             ByVal iCausesValidation As Boolean, ByVal iClientSideOnClick As String, _
                                             ByVal iCssDown As String, ByVal iCssOver As String, ByVal iHeight As String, _
                                             ByVal GroupID As String, ByVal iID As String, _
                                             ByVal iImage As String, ByVal iImageDown As String, ByVal iImageOver As String, _
                                             ByVal iIsDisabled As Boolean, ByVal iItemType As Integer, ByVal iShortCut As String, _
                                             ByVal iLIcon As String, ByVal iLIconDown As String, ByVal iLIconOver As String, ByVal iLIconWidth As Integer, ByVal iLIconHeight As Integer, _
                                             ByVal iRIcon As String, ByVal iRIconDown As String, ByVal iRIconOver As String, ByVal iRIconWidth As Integer, ByVal iRIconHeight As Integer, _
                                             ByVal NoWrap As Boolean, ByVal iSearchText As String, _
                                             ByVal iSCssDown As String, ByVal iSCssOver As String, _
                                             ByVal iSImage As String, ByVal iSImageDown As String, ByVal iSImageOver As String, _
                                             ByVal iSLIcon As String, ByVal iSLIconDown As String, ByVal iSLIconOver As String, _
                                             ByVal iSRIcon As String, ByVal iSRIconDown As String, ByVal iSRIconOver As String, _
                                             ByVal iURLTarget As String, ByVal iCss As String, ByVal iSCss As String, _
                                             ByVal iTextAlign As Integer, _
                                             ByVal iWidth As String) As Boolean

            ' Starts as True and only the Catch block sets it to False, so True means the
            ' procedure ran without raising an exception, not that a row with IDToolItem existed
            ' or changed.
            Dim blnResults As Boolean = True

            ' Everything from building the connection through execution sits in one Try, so a
            ' failure at any step, including opening the connection or a bad connection string,
            ' ends in the same catch handler.
            Try

                'declare connection/command objects
                Dim objConnection As New SqlConnection(mConnection)
                ' Because the command type is StoredProcedure, the parameters below are matched to
                ' the procedure by name, so the order they are added in does not matter, but every
                ' name must match a procedure parameter exactly.
                Dim objCommand As New SqlCommand("lgk_UpdateToolItem", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure

                'add parameters for command object
                Dim prmIDToolItem As New SqlParameter("@IDToolItem", SqlDbType.Int, 4)
                prmIDToolItem.Value = IDToolItem
                objCommand.Parameters.Add(prmIDToolItem)
                Dim prmToolBarID As New SqlParameter("@ToolBarID", SqlDbType.Int, 4)
                prmToolBarID.Value = ToolBarID
                objCommand.Parameters.Add(prmToolBarID)

                ' String parameters carry an explicit Size, and a longer value is truncated to
                ' that many characters when sent rather than rejected. A string passed as Nothing
                ' leaves Value null, which SqlClient treats as not supplied rather than as SQL
                ' NULL, so the procedure then needs a default for it or the call fails.
                Dim prmiName As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
                prmiName.Value = iName
                objCommand.Parameters.Add(prmiName)
                Dim prmTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 4000)
                prmTitle.Value = Title
                objCommand.Parameters.Add(prmTitle)
                Dim prmiAlt As New SqlParameter("@iAlt", SqlDbType.NVarChar, 400)
                prmiAlt.Value = iAlt
                objCommand.Parameters.Add(prmiAlt)
                Dim prmSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
                prmSort.Value = Sort
                objCommand.Parameters.Add(prmSort)
                Dim prmAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                prmAppendVars.Value = AppendVars
                objCommand.Parameters.Add(prmAppendVars)
                Dim prmtabType As New SqlParameter("@tabType", SqlDbType.Int, 4)
                prmtabType.Value = tabType
                objCommand.Parameters.Add(prmtabType)
                Dim prmtabItemID As New SqlParameter("@tabItemID", SqlDbType.Int, 4)
                prmtabItemID.Value = tabItemID
                objCommand.Parameters.Add(prmtabItemID)
                Dim prmSelected As New SqlParameter("@Selected", SqlDbType.Int, 4)
                prmSelected.Value = Selected
                objCommand.Parameters.Add(prmSelected)
                Dim prmInternal As New SqlParameter("@Internal", SqlDbType.Bit, 1)
                ' CInt(True) is -1 in VB, so Math.Abs maps True to 1 and False to 0 for the bit
                ' column; every Boolean argument below goes through the same conversion.
                prmInternal.Value = Math.Abs(CInt(Internal))
                objCommand.Parameters.Add(prmInternal)
                Dim prmTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
                prmTabID.Value = TabID
                objCommand.Parameters.Add(prmTabID)
                Dim prmElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                prmElementsID.Value = ElementsID
                objCommand.Parameters.Add(prmElementsID)
                Dim prmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                prmPortalID.Value = PortalID
                objCommand.Parameters.Add(prmPortalID)
                Dim prmEnableCounts As New SqlParameter("@EnableCounts", SqlDbType.Int, 4)
                prmEnableCounts.Value = EnableCounts
                objCommand.Parameters.Add(prmEnableCounts)
                Dim prmspCountType As New SqlParameter("@spCountType", SqlDbType.NVarChar, 50)
                prmspCountType.Value = spCountType
                objCommand.Parameters.Add(prmspCountType)
                Dim prmAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
                prmAuthorizedRoles.Value = AuthorizedRoles
                objCommand.Parameters.Add(prmAuthorizedRoles)
                Dim prmRequireLogin As New SqlParameter("@RequireLogin", SqlDbType.Int, 4)
                prmRequireLogin.Value = RequireLogin
                objCommand.Parameters.Add(prmRequireLogin)
                Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                prmRelease.Value = Release
                objCommand.Parameters.Add(prmRelease)
                Dim prmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' The timestamp comes from the local clock of the machine running this code at the
                ' moment of the call, not from the database server, and callers have no argument
                ' to override it.
                prmLastUpdated.Value = Now
                objCommand.Parameters.Add(prmLastUpdated)

                Dim prmiURL As New SqlParameter("@iURL", SqlDbType.NVarChar, 400)
                prmiURL.Value = iURL
                objCommand.Parameters.Add(prmiURL)
                Dim prmShowTitle As New SqlParameter("@ShowTitle", SqlDbType.Bit, 1)
                prmShowTitle.Value = Math.Abs(CInt(ShowTitle))
                objCommand.Parameters.Add(prmShowTitle)
                Dim prmShowImage As New SqlParameter("@ShowImage", SqlDbType.Bit, 1)
                prmShowImage.Value = Math.Abs(CInt(ShowImage))
                objCommand.Parameters.Add(prmShowImage)

                Dim prmgCss As New SqlParameter("@gCss", SqlDbType.NVarChar, 50)
                prmgCss.Value = gCss
                objCommand.Parameters.Add(prmgCss)
                ' A Size of 4 limits @gHeight to four characters, and the same holds for @gWidth
                ' and @iWidth, so a value such as "100px" reaches the procedure as "100p".
                Dim prmgHeight As New SqlParameter("@gHeight", SqlDbType.NVarChar, 4)
                prmgHeight.Value = gHeight
                objCommand.Parameters.Add(prmgHeight)
                Dim prmgItemSpacing As New SqlParameter("@gItemSpacing", SqlDbType.Int, 4)
                prmgItemSpacing.Value = gItemSpacing
                objCommand.Parameters.Add(prmgItemSpacing)
                Dim prmgSelectedCss As New SqlParameter("@gSelectedCss", SqlDbType.NVarChar, 50)
                prmgSelectedCss.Value = gSelectedCss
                objCommand.Parameters.Add(prmgSelectedCss)
                Dim prmgWidth As New SqlParameter("@gWidth", SqlDbType.NVarChar, 4)
                prmgWidth.Value = gWidth
                objCommand.Parameters.Add(prmgWidth)

                Dim prmiCausesValidation As New SqlParameter("@iCausesValidation", SqlDbType.Bit, 1)
                prmiCausesValidation.Value = Math.Abs(CInt(iCausesValidation))
                objCommand.Parameters.Add(prmiCausesValidation)
                Dim prmiClientSideOnClick As New SqlParameter("@iClientSideOnClick", SqlDbType.NVarChar, 50)
                prmiClientSideOnClick.Value = iClientSideOnClick
                objCommand.Parameters.Add(prmiClientSideOnClick)
                Dim prmiCssDown As New SqlParameter("@iCssDown", SqlDbType.NVarChar, 50)
                prmiCssDown.Value = iCssDown
                objCommand.Parameters.Add(prmiCssDown)
                Dim prmiCssOver As New SqlParameter("@iCssOver", SqlDbType.NVarChar, 50)
                prmiCssOver.Value = iCssOver
                objCommand.Parameters.Add(prmiCssOver)
                Dim prmiHeight As New SqlParameter("@iHeight", SqlDbType.NVarChar, 50)
                prmiHeight.Value = iHeight
                objCommand.Parameters.Add(prmiHeight)
                Dim prmGroupID As New SqlParameter("@GroupID", SqlDbType.NVarChar, 50)
                prmGroupID.Value = GroupID
                objCommand.Parameters.Add(prmGroupID)
                Dim prmiID As New SqlParameter("@iID", SqlDbType.NVarChar, 50)
                prmiID.Value = iID
                objCommand.Parameters.Add(prmiID)
                Dim prmiImage As New SqlParameter("@iImage", SqlDbType.NVarChar, 400)
                prmiImage.Value = iImage
                objCommand.Parameters.Add(prmiImage)
                Dim prmiImageDown As New SqlParameter("@iImageDown", SqlDbType.NVarChar, 400)
                prmiImageDown.Value = iImageDown
                objCommand.Parameters.Add(prmiImageDown)
                Dim prmiImageOver As New SqlParameter("@iImageOver", SqlDbType.NVarChar, 400)
                prmiImageOver.Value = iImageOver
                objCommand.Parameters.Add(prmiImageOver)
                Dim prmiIsDisabled As New SqlParameter("@iIsDisabled", SqlDbType.Bit, 1)
                prmiIsDisabled.Value = Math.Abs(CInt(iIsDisabled))
                objCommand.Parameters.Add(prmiIsDisabled)
                Dim prmiItemType As New SqlParameter("@iItemType", SqlDbType.Int, 4)
                prmiItemType.Value = iItemType
                objCommand.Parameters.Add(prmiItemType)
                Dim prmiShortCut As New SqlParameter("@iShortCut", SqlDbType.NVarChar, 20)
                prmiShortCut.Value = iShortCut
                objCommand.Parameters.Add(prmiShortCut)
                Dim prmiLIcon As New SqlParameter("@iLIcon", SqlDbType.NVarChar, 400)
                prmiLIcon.Value = iLIcon
                objCommand.Parameters.Add(prmiLIcon)
                Dim prmiLIconDown As New SqlParameter("@iLIconDown", SqlDbType.NVarChar, 400)
                prmiLIconDown.Value = iLIconDown
                objCommand.Parameters.Add(prmiLIconDown)
                Dim prmiLIconOver As New SqlParameter("@iLIconOver", SqlDbType.NVarChar, 400)
                prmiLIconOver.Value = iLIconOver
                objCommand.Parameters.Add(prmiLIconOver)
                Dim prmiLIconWidth As New SqlParameter("@iLIconWidth", SqlDbType.Int, 4)
                prmiLIconWidth.Value = iLIconWidth
                objCommand.Parameters.Add(prmiLIconWidth)
                Dim prmiLIconHeight As New SqlParameter("@iLIconHeight", SqlDbType.Int, 4)
                prmiLIconHeight.Value = iLIconHeight
                objCommand.Parameters.Add(prmiLIconHeight)
                Dim prmiRIcon As New SqlParameter("@iRIcon", SqlDbType.NVarChar, 400)
                prmiRIcon.Value = iRIcon
                objCommand.Parameters.Add(prmiRIcon)
                Dim prmiRIconDown As New SqlParameter("@iRIconDown", SqlDbType.NVarChar, 400)
                prmiRIconDown.Value = iRIconDown
                objCommand.Parameters.Add(prmiRIconDown)
                Dim prmiRIconOver As New SqlParameter("@iRIconOver", SqlDbType.NVarChar, 400)
                prmiRIconOver.Value = iRIconOver
                objCommand.Parameters.Add(prmiRIconOver)
                Dim prmiRIconWidth As New SqlParameter("@iRIconWidth", SqlDbType.Int, 4)
                prmiRIconWidth.Value = iRIconWidth
                objCommand.Parameters.Add(prmiRIconWidth)
                Dim prmiRIconHeight As New SqlParameter("@iRIconHeight", SqlDbType.Int, 4)
                prmiRIconHeight.Value = iRIconHeight
                objCommand.Parameters.Add(prmiRIconHeight)

                Dim prmNoWrap As New SqlParameter("@NoWrap", SqlDbType.Bit, 1)
                prmNoWrap.Value = Math.Abs(CInt(NoWrap))
                objCommand.Parameters.Add(prmNoWrap)
                Dim prmiSearchText As New SqlParameter("@iSearchText", SqlDbType.NVarChar, 100)
                prmiSearchText.Value = iSearchText
                objCommand.Parameters.Add(prmiSearchText)
                Dim prmiSCssDown As New SqlParameter("@iSCssDown", SqlDbType.NVarChar, 50)
                prmiSCssDown.Value = iSCssDown
                objCommand.Parameters.Add(prmiSCssDown)
                Dim prmiSCssOver As New SqlParameter("@iSCssOver", SqlDbType.NVarChar, 50)
                prmiSCssOver.Value = iSCssOver
                objCommand.Parameters.Add(prmiSCssOver)
                Dim prmiSImage As New SqlParameter("@iSImage", SqlDbType.NVarChar, 400)
                prmiSImage.Value = iSImage
                objCommand.Parameters.Add(prmiSImage)
                Dim prmiSImageDown As New SqlParameter("@iSImageDown", SqlDbType.NVarChar, 400)
                prmiSImageDown.Value = iSImageDown
                objCommand.Parameters.Add(prmiSImageDown)
                Dim prmiSImageOver As New SqlParameter("@iSImageOver", SqlDbType.NVarChar, 400)
                prmiSImageOver.Value = iSImageOver
                objCommand.Parameters.Add(prmiSImageOver)
                Dim prmiSLIcon As New SqlParameter("@iSLIcon", SqlDbType.NVarChar, 400)
                prmiSLIcon.Value = iSLIcon
                objCommand.Parameters.Add(prmiSLIcon)
                Dim prmiSLIconDown As New SqlParameter("@iSLIconDown", SqlDbType.NVarChar, 400)
                prmiSLIconDown.Value = iSLIconDown
                objCommand.Parameters.Add(prmiSLIconDown)
                Dim prmiSLIconOver As New SqlParameter("@iSLIconOver", SqlDbType.NVarChar, 400)
                prmiSLIconOver.Value = iSLIconOver
                objCommand.Parameters.Add(prmiSLIconOver)
                Dim prmiSRIcon As New SqlParameter("@iSRIcon", SqlDbType.NVarChar, 400)
                prmiSRIcon.Value = iSRIcon
                objCommand.Parameters.Add(prmiSRIcon)
                Dim prmiSRIconDown As New SqlParameter("@iSRIconDown", SqlDbType.NVarChar, 400)
                prmiSRIconDown.Value = iSRIconDown
                objCommand.Parameters.Add(prmiSRIconDown)
                Dim prmiSRIconOver As New SqlParameter("@iSRIconOver", SqlDbType.NVarChar, 400)
                prmiSRIconOver.Value = iSRIconOver
                objCommand.Parameters.Add(prmiSRIconOver)
                Dim prmiURLTarget As New SqlParameter("@iURLTarget", SqlDbType.NVarChar, 50)
                prmiURLTarget.Value = iURLTarget
                objCommand.Parameters.Add(prmiURLTarget)
                Dim prmiCss As New SqlParameter("@iCss", SqlDbType.NVarChar, 50)
                prmiCss.Value = iCss
                objCommand.Parameters.Add(prmiCss)
                Dim prmiSCss As New SqlParameter("@iSCss", SqlDbType.NVarChar, 50)
                prmiSCss.Value = iSCss
                objCommand.Parameters.Add(prmiSCss)
                Dim prmiTextAlign As New SqlParameter("@iTextAlign", SqlDbType.Int, 4)
                prmiTextAlign.Value = iTextAlign
                objCommand.Parameters.Add(prmiTextAlign)
                Dim prmiWidth As New SqlParameter("@iWidth", SqlDbType.NVarChar, 4)
                prmiWidth.Value = iWidth
                objCommand.Parameters.Add(prmiWidth)

                'execute the command
                objConnection.Open()
                ' The connection is opened here, before the helper runs; the helper receives only
                ' the command and reaches the connection through it.
                ExecuteNonQueryAndClose(objCommand)

            Catch ex As Exception

                ' ThrowErrors decides whether the failure is escalated through RaiseError or only
                ' published through the Exception Management Application Block and swallowed.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' Reached whenever the handler above returns normally, so a published error
                ' becomes a False result.
                blnResults = False

            End Try

            'return success or fail
            Return blnResults

        End Function

        ''' <summary>
        ''' Flip Item Release Status
        ''' </summary>
        Public Function FlipToolItemRelease(ByVal IDToolItem As Integer) As Integer

            ' The toggle itself happens inside lgk_FlipToolItemRelease; this method only sends the
            ' ID and reads back the resulting state from the output parameter.
            Try

                'declare connection/command objects
                Dim objConnection As New SqlConnection(mConnection)
                Dim objCommand As New SqlCommand("lgk_FlipToolItemRelease", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure

                'add parameters for command object
                Dim prmIDToolItem As New SqlParameter("@IDToolItem", SqlDbType.Int, 4)
                prmIDToolItem.Value = IDToolItem
                objCommand.Parameters.Add(prmIDToolItem)
                Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                ' Output-only parameter with no input value; its Value is meaningful only after
                ' the command has executed.
                prmRelease.Direction = ParameterDirection.Output
                objCommand.Parameters.Add(prmRelease)

                'execute the command
                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)

                ' If the procedure leaves @Release unset, Value is DBNull and CInt throws, which
                ' lands in the Catch block below.
                Return CInt(prmRelease.Value)

            Catch ex As Exception

                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' Nothing converts to 0 for an Integer return, so a failure returns the same
                ' number as a stored Release of 0, and callers cannot tell the two apart from the
                ' result alone.
                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' Copy ToolBar Item Record Information
        ''' </summary>
        Public Function CopyToolItem(ByVal IDToolItem As Integer) As Integer

            ' The copy is made entirely by lgk_CopyToolItem; this method sends the source ID and
            ' returns the key the procedure assigned to the new record.
            Try

                'declare connection/command objects
                Dim objConnection As New SqlConnection(mConnection)
                Dim objCommand As New SqlCommand("lgk_CopyToolItem", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure

                'add parameters for command object
                Dim prmIDToolItem As New SqlParameter("@IDToolItem", SqlDbType.Int, 4)
                prmIDToolItem.Value = IDToolItem
                objCommand.Parameters.Add(prmIDToolItem)
                Dim prmNew_IDToolItem As New SqlParameter("@New_IDToolItem", SqlDbType.Int, 4)
                ' The copy's key comes back here; for example, copying item 12 might return 57,
                ' and 57 is the ID to use for any later edits to the copy.
                prmNew_IDToolItem.Direction = ParameterDirection.Output
                objCommand.Parameters.Add(prmNew_IDToolItem)

                'execute the command
                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)

                ' A DBNull output makes CInt throw, so a procedure that does not set the new ID
                ' ends in the failure path.
                Return CInt(prmNew_IDToolItem.Value)

            Catch ex As Exception

                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' 0 is the failure value, so callers should treat a returned 0 as no copy made.
                Return 0

            End Try

        End Function

        ''' <summary>
        ''' Create a SqlDataReader of ToolBar Item Records
        ''' </summary>
        Public Function GetToolItemSR(ByVal ToolBarID As Integer) As SqlDataReader

            ' Same pattern as the other readers: one toolbar ID in, the toolbar's item rows out
            ' through lgk_GetToolItem, which GetToolItemDS also calls.
            Try

                'declare connection/command objects
                Dim objConnection As New SqlConnection(mConnection)
                Dim objCommand As New SqlCommand("lgk_GetToolItem", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure

                'add parameters for command object
                Dim prmToolBarID As New SqlParameter("@ToolBarID", SqlDbType.Int, 4)
                prmToolBarID.Value = ToolBarID
                objCommand.Parameters.Add(prmToolBarID)

                'execute the sqlDataReader
                objConnection.Open()
                ' The caller owns the returned reader and must close it once done reading; Nothing
                ' comes back after a failure, so test for it before calling Read.
                Return ExecuteReaderOrClose(objCommand)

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
        ''' Create a DataSet of ToolBar Item Records
        ''' </summary>
        Public Function GetToolItemDS(ByVal ToolBarID As Integer) As System.Data.DataSet

            ' Uses the same procedure and parameter as GetToolItemSR but loads all rows into
            ' memory, so the caller has no reader or connection to close.
            Try

                'declare connection/command objects
                Dim objConnection As New SqlConnection(mConnection)
                ' The adapter builds its own SelectCommand from the procedure name, so the command
                ' type and parameter are set on objAdapter.SelectCommand rather than on a separate
                ' command object.
                Dim objAdapter As New SqlDataAdapter("lgk_GetToolItem", objConnection)
                objAdapter.SelectCommand.CommandType = CommandType.StoredProcedure

                'add parameters for command object
                Dim prmToolBarID As New SqlParameter("@ToolBarID", SqlDbType.Int, 4)
                prmToolBarID.Value = ToolBarID
                objAdapter.SelectCommand.Parameters.Add(prmToolBarID)

                'fill the dataset
                Dim ds As New DataSet
                ' The connection is never opened explicitly: Fill opens a closed connection for
                ' the query and closes it again when done, so the Close call below finds it
                ' already closed. Fill names the tables itself, the first one "Table", one per
                ' result set the procedure returns.
                objAdapter.Fill(ds)
                objConnection.Close()
                Return ds

            Catch ex As Exception

                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                'return dataset that is empty as exception occured
                Dim ds As New DataSet
                ' The failure result still holds one table, named "blank", with no columns or
                ' rows, so a caller reading ds.Tables(0) gets an empty table instead of an index
                ' error and can tell failure from success by that table name.
                ds.Tables.Add(New DataTable("blank"))
                Return ds

            End Try

        End Function

        ''' <summary>
        ''' Create a SqlDataReader containing a single ToolBar Item Record
        ''' </summary>
        Public Function GetSingleToolItem(ByVal IDToolItem As Integer) As SqlDataReader

            ' Same reader contract as GetToolItemSR, keyed by item ID instead of toolbar ID: the
            ' caller closes the reader and must handle a Nothing result.
            Try

                'declare connection/command objects
                Dim objConnection As New SqlConnection(mConnection)
                Dim objCommand As New SqlCommand("lgk_GetSingleToolItem", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure

                'add parameters for command object
                Dim prmIDToolItem As New SqlParameter("@IDToolItem", SqlDbType.Int, 4)
                prmIDToolItem.Value = IDToolItem
                objCommand.Parameters.Add(prmIDToolItem)

                'execute the sqlDataReader
                objConnection.Open()
                Return ExecuteReaderOrClose(objCommand)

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
        ''' Delete Tool Sub Item Record
        ''' </summary>
        Public Function DeleteToolSubItem(ByVal IDToolSubItem As Integer) As Boolean

            ' True only when no exception occurred; deleting an ID that matches no row still
            ' returns True unless the procedure itself raises an error.
            Dim blnResults As Boolean = True

            Try

                'declare connection/command objects
                Dim objConnection As New SqlConnection(mConnection)
                Dim objCommand As New SqlCommand("lgk_DeleteToolSubItem", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure

                'add parameters for command object
                Dim prmIDToolSubItem As New SqlParameter("@IDToolSubItem", SqlDbType.Int, 4)
                prmIDToolSubItem.Value = IDToolSubItem
                objCommand.Parameters.Add(prmIDToolSubItem)

                'execute the command
                objConnection.Open()
                ' Runs lgk_DeleteToolSubItem with the single ID; whatever the procedure does to
                ' related rows is decided there, not here.
                ExecuteNonQueryAndClose(objCommand)

            Catch ex As Exception

                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' Reached whenever the handler above returns normally, so a published error
                ' becomes a False result.
                blnResults = False

            End Try

            'return success or fail
            Return blnResults

        End Function

        ''' <summary>
        ''' Save all tool sub items
        ''' </summary>
        Public Function SaveAllToolSubItem(ByRef objToolSubItem As BrivaVan.Transport.ToolSubItem()) As Integer

            ' A Nothing array returns -1, which keeps it distinct from an empty array, which skips
            ' the loop and returns 0.
            If objToolSubItem Is Nothing Then Return -1

            Dim tItem As BrivaVan.Transport.ToolSubItem
            ' Counts only sub items whose save returned a positive value; items whose save
            ' returned 0 or less are skipped silently and left out of the count.
            Dim count As Integer = 0

            ' One Try wraps the whole loop, so an exception from any item stops it: with five
            ' items where the third throws, items four and five are never attempted and the count
            ' holds only the earlier successes, at most 2.
            Try

                For Each tItem In objToolSubItem

                    ' objToolSubItem is passed ByRef but never reassigned here, so the caller's
                    ' array reference is unchanged; elements are handed to SaveToolSubItem one at
                    ' a time in array order.
                    If SaveToolSubItem(tItem) > 0 Then
                        count = count + 1
                    End If

                Next

            Catch ex As Exception

                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

            End Try

            ' After a published failure this returns the partial count, so a result lower than the
            ' array length is the sign that some items were not saved.
            Return count

        End Function

    End Class

End Namespace
