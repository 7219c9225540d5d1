' Saves, copies and reads menu items through SQL Server stored procedures, as one part of the
' partial MenuBarDB class. Each method builds its own SqlConnection from the inherited mConnection
' string and a StoredProcedure command, so no method depends on another having run first. The
' writes (full update, release flip, copy, reorder) use ExecuteNonQuery, and the flip and copy
' return a value the procedure writes to an output parameter. The reads return either a
' SqlDataReader opened with CloseConnection or a DataSet filled by a SqlDataAdapter. Five of the
' eight methods catch exceptions, send them to RaiseError or the Exception Management block's
' publisher depending on ThrowErrors, and return a fallback; GetMenuItemSR, UpdateItemOrder and
' ReadMenu let errors reach the caller.
Imports System.Data.SqlClient

Namespace Data
Partial Public Class MenuBarDB
    Inherits beldaVan.Data.Base

#Region "Menu Details"

    ''' <summary>
    ''' Sends every display setting of one menu item to nortatra_UpdateMenuItem in a single call.
    ''' Returns True when the call completes and False when an exception is caught.
    ''' </summary>
    Public Function UpdateMenuItem(ByVal IDMenuItem As Integer, ByVal iName As String, ByVal Title As String, ByVal StartItemID As Integer, ByVal ParentItemID As Integer, ByVal Sort As Integer, ByVal AppendVars As String, _
    ByVal tabType As Integer, ByVal tabItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, _
    ByVal Release As Integer, ByVal RequireLogin As Integer, ByVal ShowTitle As Boolean, ByVal ShowImage As Boolean, ByVal gChildSelectedCss As String, ByVal gExpandDirection As Integer, ByVal gExpandEffect As Integer, ByVal gExpandOffsetX As Integer, _
    ByVal gExpandOffsetY As Integer, ByVal gOrientation As Integer, ByVal iChildExpandedCss As String, ByVal iChildExpandedImage As String, ByVal iChildExpandedLIcon As String, ByVal iChildExpandedRIcon As String, _
    ByVal iChildSelectedCss As String, ByVal iChildSelectedCssDown As String, ByVal iChildSelectedCssOver As String, ByVal iChildSelectedImage As String, ByVal iChildSelectedImageDown As String, ByVal iChildSelectedImageOver As String, _
	 ByVal iChildRSelectedIcon As String, ByVal iChildRSelectedIconDown As String, ByVal iChildRSelectedIconOver As String, ByVal iChildLSelectedIcon As String, ByVal iChildLSelectedIconDown As String, ByVal iChildLSelectedIconOver As String, ByVal gCss As String, ByVal gHeight As String, ByVal GroupID As String, ByVal gItemSpacing As Integer, ByVal gSelectedCss As String, _
	 ByVal gWidth As String, ByVal iAlt As String, ByVal iCausesValidation As Boolean, ByVal iClientSideOnClick As String, ByVal iCss As String, ByVal iCssDown As String, ByVal iCssOver As String, ByVal iHeight As String, ByVal iID As String, ByVal iImage As String, ByVal iImageDown As String, ByVal iImageOver As String, _
	 ByVal iIsDisabled As Boolean, ByVal iItemType As Integer, ByVal iShortCut As String, ByVal iLIcon As String, ByVal iLIconDown As String, ByVal iLIconOver As String, ByVal iLIconWidth As Integer, ByVal iLIconHeight As Integer, ByVal iRIcon As String, ByVal iRIconDown As String, ByVal iRIconOver As String, ByVal iRIconWidth As Integer, ByVal iRIconHeight As Integer, _
	 ByVal NoWrap As Boolean, ByVal iSearchText As String, ByVal iSCss As String, ByVal iSCssDown As String, ByVal iSCssOver As String, ByVal iSImage As String, ByVal iSImageDown As String, ByVal iSImageOver As String, ByVal iSLIcon As String, ByVal iSLIconDown As String, ByVal iSLIconOver As String, _
	 ByVal iSRIcon As String, ByVal iSRIconDown As String, ByVal iSRIconOver As String, ByVal iTextAlign As Integer, ByVal iURL As String, ByVal iURLTarget As String, ByVal iWidth As String _
) As Boolean
        ' Starts as True and is set to False only in the handler, so True means that every
        ' statement up to the connection close ran without throwing. It does not report whether
        ' the procedure changed any row.
        Dim returnVal As Boolean = True
        Try
            ' A new connection is made from the inherited mConnection string on every call. It is
            ' opened only after all parameters are attached, so a failure while building
            ' parameters happens before any connection is held.
            Dim sqlCon As New SqlConnection(mConnection)
            ' The procedure name is the whole command text and nothing is added to it, so every
            ' argument reaches the server only as a parameter value.
            Dim sqlComm As New SqlCommand("nortatra_UpdateMenuItem", sqlCon)
            ' With StoredProcedure, SqlClient matches each parameter by its @ name rather than by
            ' position, so the Add calls below do not have to follow the procedure's declared
            ' order. Each name must still match the procedure exactly.
            sqlComm.CommandType = CommandType.StoredProcedure

            ' Every block below follows the same three steps: declare the SQL type and size, copy
            ' the argument in unchanged, and add the parameter to the command. Int parameters
            ' carry size 4, the byte width of a SQL int, which does not change the value sent.
            Dim IDMenuItem_param As New SqlParameter("@IDMenuItem", SqlDbType.Int, 4)
            IDMenuItem_param.Value = IDMenuItem
            sqlComm.Parameters.Add(IDMenuItem_param)

            ' For NVarChar the size limits the characters sent, so a name longer than 150
            ' characters reaches the procedure cut to its first 150. A Nothing string is assigned
            ' as it is and is not turned into DBNull here.
            Dim iName_param As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
            iName_param.Value = iName
            sqlComm.Parameters.Add(iName_param)

            ' Title accepts up to 4000 characters, the widest NVarChar length short of max, while
            ' iName above is limited to 150.
            Dim Title_param As New SqlParameter("@Title", SqlDbType.NVarChar, 4000)
            Title_param.Value = Title
            sqlComm.Parameters.Add(Title_param)

            Dim StartItemID_param As New SqlParameter("@StartItemID", SqlDbType.Int, 4)
            StartItemID_param.Value = StartItemID
            sqlComm.Parameters.Add(StartItemID_param)

            Dim ParentItemID_param As New SqlParameter("@ParentItemID", SqlDbType.Int, 4)
            ParentItemID_param.Value = ParentItemID
            sqlComm.Parameters.Add(ParentItemID_param)

            Dim Sort_param As New SqlParameter("@Sort", SqlDbType.Int, 4)
            Sort_param.Value = Sort
            sqlComm.Parameters.Add(Sort_param)

            Dim AppendVars_param As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
            AppendVars_param.Value = AppendVars
            sqlComm.Parameters.Add(AppendVars_param)

            Dim tabType_param As New SqlParameter("@tabType", SqlDbType.Int, 4)
            tabType_param.Value = tabType
            sqlComm.Parameters.Add(tabType_param)

            Dim tabItemID_param As New SqlParameter("@tabItemID", SqlDbType.Int, 4)
            tabItemID_param.Value = tabItemID
            sqlComm.Parameters.Add(tabItemID_param)

            Dim Selected_param As New SqlParameter("@Selected", SqlDbType.Int, 4)
            Selected_param.Value = Selected
            sqlComm.Parameters.Add(Selected_param)

            ' Booleans are sent as 0 or 1. In Visual Basic CInt(True) is -1 and CInt(False) is 0,
            ' so Math.Abs turns True into 1 and leaves False at 0. Every Bit parameter in this
            ' file uses this same conversion.
            Dim Internal_param As New SqlParameter("@Internal", SqlDbType.Bit, 1)
            Internal_param.Value = Math.Abs(CInt(Internal))
            sqlComm.Parameters.Add(Internal_param)

            Dim TabID_param As New SqlParameter("@TabID", SqlDbType.Int, 4)
            TabID_param.Value = TabID
            sqlComm.Parameters.Add(TabID_param)

            Dim ElementsID_param As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
            ElementsID_param.Value = ElementsID
            sqlComm.Parameters.Add(ElementsID_param)

            Dim PortalID_param As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            PortalID_param.Value = PortalID
            sqlComm.Parameters.Add(PortalID_param)

            Dim EnableCounts_param As New SqlParameter("@EnableCounts", SqlDbType.Int, 4)
            EnableCounts_param.Value = EnableCounts
            sqlComm.Parameters.Add(EnableCounts_param)

            Dim spCountType_param As New SqlParameter("@spCountType", SqlDbType.NVarChar, 50)
            spCountType_param.Value = spCountType
            sqlComm.Parameters.Add(spCountType_param)

            Dim AuthorizedRoles_param As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
            AuthorizedRoles_param.Value = AuthorizedRoles
            sqlComm.Parameters.Add(AuthorizedRoles_param)

            ' Release goes through as a plain integer. FlipMenuItemRelease below exchanges an
            ' @Release value with a different procedure and returns it.
            Dim Release_param As New SqlParameter("@Release", SqlDbType.Int, 4)
            Release_param.Value = Release
            sqlComm.Parameters.Add(Release_param)

            ' @LastUpdated has no matching argument. It is stamped with Now, the local date and
            ' time of the machine running this code, so two calls with identical arguments still
            ' send different values here.
            Dim LastUpdated_param As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            LastUpdated_param.Value = Now
            sqlComm.Parameters.Add(LastUpdated_param)

            ' RequireLogin is an Int parameter, not a Bit, so the caller's integer passes through
            ' without the 0/1 conversion used for the Boolean settings.
            Dim RequireLogin_param As New SqlParameter("@RequireLogin", SqlDbType.Int, 4)
            RequireLogin_param.Value = RequireLogin
            sqlComm.Parameters.Add(RequireLogin_param)

            Dim ShowTitle_param As New SqlParameter("@ShowTitle", SqlDbType.Bit, 1)
            ShowTitle_param.Value = Math.Abs(CInt(ShowTitle))
            sqlComm.Parameters.Add(ShowTitle_param)

            Dim ShowImage_param As New SqlParameter("@ShowImage", SqlDbType.Bit, 1)
            ShowImage_param.Value = Math.Abs(CInt(ShowImage))
            sqlComm.Parameters.Add(ShowImage_param)

            Dim gChildSelectedCss_param As New SqlParameter("@gChildSelectedCss", SqlDbType.NVarChar, 50)
            gChildSelectedCss_param.Value = gChildSelectedCss
            sqlComm.Parameters.Add(gChildSelectedCss_param)

            Dim gExpandDirection_param As New SqlParameter("@gExpandDirection", SqlDbType.Int, 4)
            gExpandDirection_param.Value = gExpandDirection
            sqlComm.Parameters.Add(gExpandDirection_param)

            Dim gExpandEffect_param As New SqlParameter("@gExpandEffect", SqlDbType.Int, 4)
            gExpandEffect_param.Value = gExpandEffect
            sqlComm.Parameters.Add(gExpandEffect_param)

            Dim gExpandOffsetX_param As New SqlParameter("@gExpandOffsetX", SqlDbType.Int, 4)
            gExpandOffsetX_param.Value = gExpandOffsetX
            sqlComm.Parameters.Add(gExpandOffsetX_param)

            Dim gExpandOffsetY_param As New SqlParameter("@gExpandOffsetY", SqlDbType.Int, 4)
            gExpandOffsetY_param.Value = gExpandOffsetY
            sqlComm.Parameters.Add(gExpandOffsetY_param)

            Dim gOrientation_param As New SqlParameter("@gOrientation", SqlDbType.Int, 4)
            gOrientation_param.Value = gOrientation
            sqlComm.Parameters.Add(gOrientation_param)

            ' CSS class fields are limited to 50 characters and image or icon paths to 400. The
            ' same two limits repeat for each plain, Down and Over variant below.
            Dim iChildExpandedCss_param As New SqlParameter("@iChildExpandedCss", SqlDbType.NVarChar, 50)
            iChildExpandedCss_param.Value = iChildExpandedCss
            sqlComm.Parameters.Add(iChildExpandedCss_param)

            Dim iChildExpandedImage_param As New SqlParameter("@iChildExpandedImage", SqlDbType.NVarChar, 400)
            iChildExpandedImage_param.Value = iChildExpandedImage
            sqlComm.Parameters.Add(iChildExpandedImage_param)

            Dim iChildExpandedLIcon_param As New SqlParameter("@iChildExpandedLIcon", SqlDbType.NVarChar, 400)
            iChildExpandedLIcon_param.Value = iChildExpandedLIcon
            sqlComm.Parameters.Add(iChildExpandedLIcon_param)

            Dim iChildExpandedRIcon_param As New SqlParameter("@iChildExpandedRIcon", SqlDbType.NVarChar, 400)
            iChildExpandedRIcon_param.Value = iChildExpandedRIcon
            sqlComm.Parameters.Add(iChildExpandedRIcon_param)

            Dim iChildSelectedCss_param As New SqlParameter("@iChildSelectedCss", SqlDbType.NVarChar, 50)
            iChildSelectedCss_param.Value = iChildSelectedCss
            sqlComm.Parameters.Add(iChildSelectedCss_param)

            Dim iChildSelectedCssDown_param As New SqlParameter("@iChildSelectedCssDown", SqlDbType.NVarChar, 50)
            iChildSelectedCssDown_param.Value = iChildSelectedCssDown
            sqlComm.Parameters.Add(iChildSelectedCssDown_param)

            Dim iChildSelectedCssOver_param As New SqlParameter("@iChildSelectedCssOver", SqlDbType.NVarChar, 50)
            iChildSelectedCssOver_param.Value = iChildSelectedCssOver
            sqlComm.Parameters.Add(iChildSelectedCssOver_param)

            Dim iChildSelectedImage_param As New SqlParameter("@iChildSelectedImage", SqlDbType.NVarChar, 400)
            iChildSelectedImage_param.Value = iChildSelectedImage
            sqlComm.Parameters.Add(iChildSelectedImage_param)

            Dim iChildSelectedImageDown_param As New SqlParameter("@iChildSelectedImageDown", SqlDbType.NVarChar, 400)
            iChildSelectedImageDown_param.Value = iChildSelectedImageDown
            sqlComm.Parameters.Add(iChildSelectedImageDown_param)

            Dim iChildSelectedImageOver_param As New SqlParameter("@iChildSelectedImageOver", SqlDbType.NVarChar, 400)
            iChildSelectedImageOver_param.Value = iChildSelectedImageOver
            sqlComm.Parameters.Add(iChildSelectedImageOver_param)

            Dim iChildRSelectedIcon_param As New SqlParameter("@iChildRSelectedIcon", SqlDbType.NVarChar, 400)
            iChildRSelectedIcon_param.Value = iChildRSelectedIcon
            sqlComm.Parameters.Add(iChildRSelectedIcon_param)

            Dim iChildRSelectedIconDown_param As New SqlParameter("@iChildRSelectedIconDown", SqlDbType.NVarChar, 400)
            iChildRSelectedIconDown_param.Value = iChildRSelectedIconDown
            sqlComm.Parameters.Add(iChildRSelectedIconDown_param)

            Dim iChildRSelectedIconOver_param As New SqlParameter("@iChildRSelectedIconOver", SqlDbType.NVarChar, 400)
            iChildRSelectedIconOver_param.Value = iChildRSelectedIconOver
            sqlComm.Parameters.Add(iChildRSelectedIconOver_param)

            Dim iChildLSelectedIcon_param As New SqlParameter("@iChildLSelectedIcon", SqlDbType.NVarChar, 400)
            iChildLSelectedIcon_param.Value = iChildLSelectedIcon
            sqlComm.Parameters.Add(iChildLSelectedIcon_param)

            Dim iChildLSelectedIconDown_param As New SqlParameter("@iChildLSelectedIconDown", SqlDbType.NVarChar, 400)
            iChildLSelectedIconDown_param.Value = iChildLSelectedIconDown
            sqlComm.Parameters.Add(iChildLSelectedIconDown_param)

            Dim iChildLSelectedIconOver_param As New SqlParameter("@iChildLSelectedIconOver", SqlDbType.NVarChar, 400)
            iChildLSelectedIconOver_param.Value = iChildLSelectedIconOver
            sqlComm.Parameters.Add(iChildLSelectedIconOver_param)

            Dim gCss_param As New SqlParameter("@gCss", SqlDbType.NVarChar, 50)
            gCss_param.Value = gCss
            sqlComm.Parameters.Add(gCss_param)

            ' gHeight, gWidth and iWidth are text limited to 4 characters. With this size a value
            ' such as 120px (5 characters) would reach the procedure as 120p, while iHeight
            ' further down allows 50.
            Dim gHeight_param As New SqlParameter("@gHeight", SqlDbType.NVarChar, 4)
            gHeight_param.Value = gHeight
            sqlComm.Parameters.Add(gHeight_param)

            ' GroupID is taken as a String and sent as NVarChar, unlike the identifiers above,
            ' which are Int.
            Dim GroupID_param As New SqlParameter("@GroupID", SqlDbType.NVarChar, 50)
            GroupID_param.Value = GroupID
            sqlComm.Parameters.Add(GroupID_param)

            Dim gItemSpacing_param As New SqlParameter("@gItemSpacing", SqlDbType.Int, 4)
            gItemSpacing_param.Value = gItemSpacing
            sqlComm.Parameters.Add(gItemSpacing_param)

            Dim gSelectedCss_param As New SqlParameter("@gSelectedCss", SqlDbType.NVarChar, 50)
            gSelectedCss_param.Value = gSelectedCss
            sqlComm.Parameters.Add(gSelectedCss_param)

            Dim gWidth_param As New SqlParameter("@gWidth", SqlDbType.NVarChar, 4)
            gWidth_param.Value = gWidth
            sqlComm.Parameters.Add(gWidth_param)

            Dim iAlt_param As New SqlParameter("@iAlt", SqlDbType.NVarChar, 300)
            iAlt_param.Value = iAlt
            sqlComm.Parameters.Add(iAlt_param)

            Dim iCausesValidation_param As New SqlParameter("@iCausesValidation", SqlDbType.Bit, 1)
            iCausesValidation_param.Value = Math.Abs(CInt(iCausesValidation))
            sqlComm.Parameters.Add(iCausesValidation_param)

            Dim iClientSideOnClick_param As New SqlParameter("@iClientSideOnClick", SqlDbType.NVarChar, 50)
            iClientSideOnClick_param.Value = iClientSideOnClick
            sqlComm.Parameters.Add(iClientSideOnClick_param)

            Dim iCss_param As New SqlParameter("@iCss", SqlDbType.NVarChar, 50)
            iCss_param.Value = iCss
            sqlComm.Parameters.Add(iCss_param)

            Dim iCssDown_param As New SqlParameter("@iCssDown", SqlDbType.NVarChar, 50)
            iCssDown_param.Value = iCssDown
            sqlComm.Parameters.Add(iCssDown_param)

            Dim iCssOver_param As New SqlParameter("@iCssOver", SqlDbType.NVarChar, 50)
            iCssOver_param.Value = iCssOver
            sqlComm.Parameters.Add(iCssOver_param)

            Dim iHeight_param As New SqlParameter("@iHeight", SqlDbType.NVarChar, 50)
            iHeight_param.Value = iHeight
            sqlComm.Parameters.Add(iHeight_param)

            Dim iID_param As New SqlParameter("@iID", SqlDbType.NVarChar, 50)
            iID_param.Value = iID
            sqlComm.Parameters.Add(iID_param)

            Dim iImage_param As New SqlParameter("@iImage", SqlDbType.NVarChar, 400)
            iImage_param.Value = iImage
            sqlComm.Parameters.Add(iImage_param)

            Dim iImageDown_param As New SqlParameter("@iImageDown", SqlDbType.NVarChar, 400)
            iImageDown_param.Value = iImageDown
            sqlComm.Parameters.Add(iImageDown_param)

            Dim iImageOver_param As New SqlParameter("@iImageOver", SqlDbType.NVarChar, 400)
            iImageOver_param.Value = iImageOver
            sqlComm.Parameters.Add(iImageOver_param)

            Dim iIsDisabled_param As New SqlParameter("@iIsDisabled", SqlDbType.Bit, 1)
            iIsDisabled_param.Value = Math.Abs(CInt(iIsDisabled))
            sqlComm.Parameters.Add(iIsDisabled_param)

            Dim iItemType_param As New SqlParameter("@iItemType", SqlDbType.Int, 4)
            iItemType_param.Value = iItemType
            sqlComm.Parameters.Add(iItemType_param)

            ' A shortcut longer than 20 characters is cut to 20 before it is sent.
            Dim iShortCut_param As New SqlParameter("@iShortCut", SqlDbType.NVarChar, 20)
            iShortCut_param.Value = iShortCut
            sqlComm.Parameters.Add(iShortCut_param)

            Dim iLIcon_param As New SqlParameter("@iLIcon", SqlDbType.NVarChar, 400)
            iLIcon_param.Value = iLIcon
            sqlComm.Parameters.Add(iLIcon_param)

            Dim iLIconDown_param As New SqlParameter("@iLIconDown", SqlDbType.NVarChar, 400)
            iLIconDown_param.Value = iLIconDown
            sqlComm.Parameters.Add(iLIconDown_param)

            Dim iLIconOver_param As New SqlParameter("@iLIconOver", SqlDbType.NVarChar, 400)
            iLIconOver_param.Value = iLIconOver
            sqlComm.Parameters.Add(iLIconOver_param)

            Dim iLIconWidth_param As New SqlParameter("@iLIconWidth", SqlDbType.Int, 4)
            iLIconWidth_param.Value = iLIconWidth
            sqlComm.Parameters.Add(iLIconWidth_param)

            Dim iLIconHeight_param As New SqlParameter("@iLIconHeight", SqlDbType.Int, 4)
            iLIconHeight_param.Value = iLIconHeight
            sqlComm.Parameters.Add(iLIconHeight_param)

            Dim iRIcon_param As New SqlParameter("@iRIcon", SqlDbType.NVarChar, 400)
            iRIcon_param.Value = iRIcon
            sqlComm.Parameters.Add(iRIcon_param)

            Dim iRIconDown_param As New SqlParameter("@iRIconDown", SqlDbType.NVarChar, 400)
            iRIconDown_param.Value = iRIconDown
            sqlComm.Parameters.Add(iRIconDown_param)

            Dim iRIconOver_param As New SqlParameter("@iRIconOver", SqlDbType.NVarChar, 400)
            iRIconOver_param.Value = iRIconOver
            sqlComm.Parameters.Add(iRIconOver_param)

            Dim iRIconWidth_param As New SqlParameter("@iRIconWidth", SqlDbType.Int, 4)
            iRIconWidth_param.Value = iRIconWidth
            sqlComm.Parameters.Add(iRIconWidth_param)

            Dim iRIconHeight_param As New SqlParameter("@iRIconHeight", SqlDbType.Int, 4)
            iRIconHeight_param.Value = iRIconHeight
            sqlComm.Parameters.Add(iRIconHeight_param)

            Dim NoWrap_param As New SqlParameter("@NoWrap", SqlDbType.Bit, 1)
            NoWrap_param.Value = Math.Abs(CInt(NoWrap))
            sqlComm.Parameters.Add(NoWrap_param)

            ' Search text is limited to 100 characters, between the 50 used for CSS names and the
            ' 400 used for paths.
            Dim iSearchText_param As New SqlParameter("@iSearchText", SqlDbType.NVarChar, 100)
            iSearchText_param.Value = iSearchText
            sqlComm.Parameters.Add(iSearchText_param)

            Dim iSCss_param As New SqlParameter("@iSCss", SqlDbType.NVarChar, 50)
            iSCss_param.Value = iSCss
            sqlComm.Parameters.Add(iSCss_param)

            Dim iSCssDown_param As New SqlParameter("@iSCssDown", SqlDbType.NVarChar, 50)
            iSCssDown_param.Value = iSCssDown
            sqlComm.Parameters.Add(iSCssDown_param)

            Dim iSCssOver_param As New SqlParameter("@iSCssOver", SqlDbType.NVarChar, 50)
            iSCssOver_param.Value = iSCssOver
            sqlComm.Parameters.Add(iSCssOver_param)

            Dim iSImage_param As New SqlParameter("@iSImage", SqlDbType.NVarChar, 400)
            iSImage_param.Value = iSImage
            sqlComm.Parameters.Add(iSImage_param)

            Dim iSImageDown_param As New SqlParameter("@iSImageDown", SqlDbType.NVarChar, 400)
            iSImageDown_param.Value = iSImageDown
            sqlComm.Parameters.Add(iSImageDown_param)

            Dim iSImageOver_param As New SqlParameter("@iSImageOver", SqlDbType.NVarChar, 400)
            iSImageOver_param.Value = iSImageOver
            sqlComm.Parameters.Add(iSImageOver_param)

            Dim iSLIcon_param As New SqlParameter("@iSLIcon", SqlDbType.NVarChar, 400)
            iSLIcon_param.Value = iSLIcon
            sqlComm.Parameters.Add(iSLIcon_param)

            Dim iSLIconDown_param As New SqlParameter("@iSLIconDown", SqlDbType.NVarChar, 400)
            iSLIconDown_param.Value = iSLIconDown
            sqlComm.Parameters.Add(iSLIconDown_param)

            Dim iSLIconOver_param As New SqlParameter("@iSLIconOver", SqlDbType.NVarChar, 400)
            iSLIconOver_param.Value = iSLIconOver
            sqlComm.Parameters.Add(iSLIconOver_param)

            Dim iSRIcon_param As New SqlParameter("@iSRIcon", SqlDbType.NVarChar, 400)
            iSRIcon_param.Value = iSRIcon
            sqlComm.Parameters.Add(iSRIcon_param)

            Dim iSRIconDown_param As New SqlParameter("@iSRIconDown", SqlDbType.NVarChar, 400)
            iSRIconDown_param.Value = iSRIconDown
            sqlComm.Parameters.Add(iSRIconDown_param)

            Dim iSRIconOver_param As New SqlParameter("@iSRIconOver", SqlDbType.NVarChar, 400)
            iSRIconOver_param.Value = iSRIconOver
            sqlComm.Parameters.Add(iSRIconOver_param)

            Dim iTextAlign_param As New SqlParameter("@iTextAlign", SqlDbType.Int, 4)
            iTextAlign_param.Value = iTextAlign
            sqlComm.Parameters.Add(iTextAlign_param)

            ' iURL allows 400 characters and iURLTarget 50, so a longer URL reaches the procedure
            ' cut at 400 characters.
            Dim iURL_param As New SqlParameter("@iURL", SqlDbType.NVarChar, 400)
            iURL_param.Value = iURL
            sqlComm.Parameters.Add(iURL_param)

            Dim iURLTarget_param As New SqlParameter("@iURLTarget", SqlDbType.NVarChar, 50)
            iURLTarget_param.Value = iURLTarget
            sqlComm.Parameters.Add(iURLTarget_param)

            Dim iWidth_param As New SqlParameter("@iWidth", SqlDbType.NVarChar, 4)
            iWidth_param.Value = iWidth
            sqlComm.Parameters.Add(iWidth_param)

            ' The connection is open only for the single ExecuteNonQuery. The row count that call
            ' returns is discarded, so the method's result says nothing about how many rows
            ' changed.
            sqlCon.Open()
            sqlComm.ExecuteNonQuery()
            sqlCon.Close()

        Catch ex As Exception
            ' On any exception, including one from opening the connection or from the procedure,
            ' the inherited ThrowErrors flag decides the route. Either RaiseError receives this
            ' object and the exception, or the Exception Management Application Block publishes
            ' it.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' If RaiseError returns instead of throwing, execution still reaches this line, so
            ' False is the result on both routes.
            returnVal = False
        End Try
        Return returnVal
    End Function

    Public Function FlipMenuItemRelease(IDMenuItem As Integer) As Integer
        Try

            Dim sqlCon As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("nortatra_FlipMenuItemRelease", sqlCon)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim IDMenuItem_param As New SqlParameter("@IDMenuItem", SqlDbType.Int, 4)
            IDMenuItem_param.Value = IDMenuItem
            sqlComm.Parameters.Add(IDMenuItem_param)

            ' @Release gets no input value. As an Output parameter, SqlClient fills its Value when
            ' ExecuteNonQuery finishes, which is why it is read only after execution.
            Dim Release_param As New SqlParameter("@Release", SqlDbType.Int, 4)
            Release_param.Direction = ParameterDirection.Output
            sqlComm.Parameters.Add(Release_param)

            sqlCon.Open()
            sqlComm.ExecuteNonQuery()
            sqlCon.Close()
            ' If the procedure leaves the output unset, Value is DBNull and CInt throws. The
            ' handler below catches that, and the method returns 0.
            Return CInt(Release_param.Value)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function


    Public Function CopyMenuItem(IDMenuItem As Integer) As Integer
        Try

            Dim sqlCon As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("nortatra_CopyMenuItem", sqlCon)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim IDMenuItem_param As New SqlParameter("@IDMenuItem", SqlDbType.Int, 4)
            IDMenuItem_param.Value = IDMenuItem
            sqlComm.Parameters.Add(IDMenuItem_param)

            ' The local reference is kept so the output can be read directly from this object
            ' after ExecuteNonQuery, without looking it up in the collection.
            Dim New_IDMenuItem_param As New SqlParameter("@New_IDMenuItem", SqlDbType.Int, 4)
            New_IDMenuItem_param.Direction = ParameterDirection.Output
            sqlComm.Parameters.Add(New_IDMenuItem_param)

            sqlCon.Open()
            sqlComm.ExecuteNonQuery()
            sqlCon.Close()
            ' A DBNull output makes CInt throw, which ends in the handler and returns 0, the same
            ' result as a failed copy.
            Return CInt(New_IDMenuItem_param.Value)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns an open reader over nortatra_GetMenuItems. There is no handler here, so connection
    ''' and query errors reach the caller directly and are never published.
    ''' </summary>
    Public Function GetMenuItemSR(ByVal ParentItemID As Integer, Optional ByVal portalID As Integer = -1, Optional ShowAll As Boolean = False) As SqlDataReader
        ' The connection is neither wrapped in Using nor closed here, because the returned reader
        ' still needs it. It is released when the caller closes the reader.
        Dim sqlCon As New SqlConnection(mConnection)
        Dim sqlComm As New SqlCommand("nortatra_GetMenuItems", sqlCon)
        sqlComm.CommandType = CommandType.StoredProcedure

        Dim ParentItemID_param As New SqlParameter("@ParentItemID", SqlDbType.Int, 4)
        ParentItemID_param.Value = ParentItemID
        sqlComm.Parameters.Add(ParentItemID_param)

        ' -1 is the default portalID and is sent like any other value. GetMenuItemDS uses the same
        ' parameter name and the same default.
        Dim portalID_param As New SqlParameter("@portalID", SqlDbType.Int, 4)
        portalID_param.Value = portalID
        sqlComm.Parameters.Add(portalID_param)

        Dim ShowAll_param As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
        ShowAll_param.Value = Math.Abs(CInt(ShowAll))
        sqlComm.Parameters.Add(ShowAll_param)

        sqlCon.Open()

        ' CloseConnection ties the connection to the reader, so closing or disposing the reader
        ' also closes sqlCon. A reader the caller never closes keeps its connection open.
        Return sqlComm.ExecuteReader(CommandBehavior.CloseConnection)

    End Function

    ''' <summary>
    ''' Runs the same nortatra_GetMenuItems query as GetMenuItemSR, with the same parameters and
    ''' defaults, but loads every result set into a DataSet so no connection outlasts the call. On
    ''' any exception it reports the error by the ThrowErrors route and returns a DataSet with one
    ''' empty table named blank instead of Nothing. Callers can therefore read Tables(0) without a
    ''' null check.
    ''' </summary>
    Public Function GetMenuItemDS(ByVal ParentItemID As Integer, Optional ByVal portalID As Integer = -1, Optional ShowAll As Boolean = False) As DataSet
        Try
            Dim sqlCon As New SqlConnection(mConnection)
            ' The adapter builds its SelectCommand from the procedure name and connection, so the
            ' parameters are added to that command rather than to a separate SqlCommand.
            Dim sqlAdapter As New SqlDataAdapter("nortatra_GetMenuItems", sqlCon)
            sqlAdapter.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim ParentItemID_param As New SqlParameter("@ParentItemID", SqlDbType.Int, 4)
            ParentItemID_param.Value = ParentItemID
            sqlAdapter.SelectCommand.Parameters.Add(ParentItemID_param)

            Dim portalID_param As New SqlParameter("@portalID", SqlDbType.Int, 4)
            portalID_param.Value = portalID
            sqlAdapter.SelectCommand.Parameters.Add(portalID_param)

            Dim ShowAll_param As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            ShowAll_param.Value = Math.Abs(CInt(ShowAll))
            sqlAdapter.SelectCommand.Parameters.Add(ShowAll_param)

            Dim ds As New DataSet
            ' Fill opens the connection itself because it starts closed, and closes it again when
            ' done. Each result set the procedure returns becomes its own table, named Table,
            ' Table1 and so on.
            sqlAdapter.Fill(ds)
            sqlCon.Close()
            Return ds

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If

            Dim dsNoResults As New DataSet
            dsNoResults.Tables.Add(New DataTable("blank")) ' lets a bound grid show its headers when no results are returned
            Return dsNoResults

        End Try
    End Function

    'Update the Item Order for the menu items
    Public Sub UpdateItemOrder(ByVal IDMenuItem As Integer, ByVal SortOrder As Integer)

        ' No handler surrounds this call, so connection and execution errors reach the caller as
        ' exceptions. They are neither published nor passed to RaiseError, and nothing is returned
        ' to confirm the update.
        Dim sqlCon As New SqlConnection(mConnection)
        Dim sqlComm As New SqlCommand("nortatra_UpdateMenuItemOrder", sqlCon)
        sqlComm.CommandType = CommandType.StoredProcedure

        Dim IDMenuItem_param As New SqlParameter("@IDMenuItem", SqlDbType.Int, 4)
        IDMenuItem_param.Value = IDMenuItem
        sqlComm.Parameters.Add(IDMenuItem_param)

        ' This procedure takes the order as @SortOrder, while nortatra_UpdateMenuItem uses @Sort.
        ' Each name must match its own procedure.
        Dim SortOrder_param As New SqlParameter("@SortOrder", SqlDbType.Int, 4)
        SortOrder_param.Value = SortOrder
        sqlComm.Parameters.Add(SortOrder_param)

        sqlCon.Open()
        sqlComm.ExecuteNonQuery()
        sqlCon.Close()

    End Sub

    ''' <summary>
    ''' Returns a reader over nortatra_GetSingleMenuItem for one item, opened with CloseConnection
    ''' so that closing the reader closes the connection. On any exception it reports the error by
    ''' the ThrowErrors route and returns Nothing, so callers must test for Nothing before reading.
    ''' </summary>
    Public Function GetSingleMenuItem(ByVal IDMenuItem As Integer) As SqlDataReader
        Try
            Dim sqlCon As New SqlConnection(mConnection)
            Dim sqlComm As New SqlCommand("nortatra_GetSingleMenuItem", sqlCon)
            sqlComm.CommandType = CommandType.StoredProcedure

            Dim IDMenuItem_param As New SqlParameter("@IDMenuItem", SqlDbType.Int, 4)
            IDMenuItem_param.Value = IDMenuItem
            sqlComm.Parameters.Add(IDMenuItem_param)

            sqlCon.Open()
            ' Only exceptions raised while opening or starting the command reach the handler
            ' below. Errors that occur later, while the caller reads rows, happen outside this
            ' method.
            Return sqlComm.ExecuteReader(CommandBehavior.CloseConnection)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads menu details from nortatra_GetMenuDetails, with both filters defaulting to -1. Errors
    ''' are not caught here and go to the caller unpublished.
    ''' </summary>
    Public Function ReadMenu(Optional ByVal itemID As Integer = -1, Optional ByVal portalID As Integer = -1) As DataSet
        ' Compared with GetMenuItemDS, this method calls a different procedure, sends no ShowAll
        ' flag and has no blank-table fallback.
        Dim sqlCon As New SqlConnection(mConnection)
        Dim sqlAdapter As New SqlDataAdapter("nortatra_GetMenuDetails", sqlCon)
        sqlAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
        Dim dSet As DataSet

        Dim itemID_param As New SqlParameter("@itemID", SqlDbType.Int, 4)
        itemID_param.Value = itemID
        sqlAdapter.SelectCommand.Parameters.Add(itemID_param)

        Dim portalID_param As New SqlParameter("@portalID", SqlDbType.Int, 4)
        portalID_param.Value = portalID
        sqlAdapter.SelectCommand.Parameters.Add(portalID_param)

        dSet = New DataSet
        ' Fill opens and closes the connection on its own because it starts closed. The DataSet
        ' holds one table for each result set that nortatra_GetMenuDetails returns.
        sqlAdapter.Fill(dSet)
        sqlCon.Close()
        Return dSet
    End Function

#End Region

End Class
End Namespace
