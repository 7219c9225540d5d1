' Inserts one menu item through a stored procedure and returns the new item's numeric ID.
' AddMenuItem turns each of its many arguments into a same-named SqlParameter with a fixed SQL
' type and size. It also adds one output parameter for the generated ID, opens a connection built
' from the inherited mConnection string, and passes the command to the inherited
' ExecuteNonQueryAndClose helper. After the command runs, the output parameter is read back as the
' function result. Any exception in the body goes either to RaiseError or to the
' exception-management block's Publish, depending on the inherited ThrowErrors flag, and the
' function then returns 0.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data

    Partial Public Class MenuBarDB
        Inherits beldaVan.Data.Base


#Region "Public - Data Methods"

#Region "Add/Remove/Update Methods"

        ''' <summary>
        ''' Used to Create a Menu Item.
        ''' </summary>
        Public Function AddMenuItem(ByVal iName As String, ByVal Title As String, ByVal StartItemID As Integer, ByVal ParentItemID As Integer, ByVal Sort As Integer, ByVal AppendVars As String, _
                    ByVal tabType As Integer, ByVal tabItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal Release As Integer, ByVal RequireLogin As Integer, ByVal ShowTitle As Boolean, ByVal ShowImage As Boolean, _
                    ByVal gChildSelectedCss As String, ByVal gExpandDirection As Integer, ByVal gExpandEffect As Integer, ByVal gExpandOffsetX As Integer, ByVal gExpandOffsetY As Integer, ByVal gOrientation As Integer, _
                    ByVal iChildExpandedCss As String, ByVal iChildExpandedImage As String, ByVal iChildExpandedLIcon As String, ByVal iChildExpandedRIcon As String, _
                    ByVal iChildSelectedCss As String, ByVal iChildSelectedCssDown As String, ByVal iChildSelectedCssOver As String, _
                    ByVal iChildSelectedImage As String, ByVal iChildSelectedImageDown As String, ByVal iChildSelectedImageOver As String, _
                    ByVal iChildRSelectedIcon As String, ByVal iChildRSelectedIconDown As String, ByVal iChildRSelectedIconOver As String, _
                    ByVal iChildLSelectedIcon As String, ByVal iChildLSelectedIconDown As String, ByVal iChildLSelectedIconOver As String, _
                    ByVal gCss As String, ByVal gHeight As String, ByVal GroupID As String, ByVal gItemSpacing As Integer, ByVal gSelectedCss As String, ByVal gWidth As String, _
                    ByVal iAlt As String, ByVal iCausesValidation As Boolean, ByVal iClientSideOnClick As String, ByVal iCss As String, ByVal iCssDown As String, ByVal iCssOver As String, _
                    ByVal iHeight As String, ByVal iID As String, ByVal iImage As String, ByVal iImageDown As String, ByVal iImageOver As String, ByVal iIsDisabled As Boolean, ByVal iItemType As Integer, ByVal iShortCut As String, ByVal iLIcon As String, ByVal iLIconDown As String, ByVal iLIconOver As String, ByVal iLIconWidth As Integer, ByVal iLIconHeight As Integer, ByVal iRIcon As String, ByVal iRIconDown As String, ByVal iRIconOver As String, ByVal iRIconWidth As Integer, ByVal iRIconHeight As Integer, ByVal NoWrap As Boolean, ByVal iSearchText As String, _
                    ByVal iSCss As String, ByVal iSCssDown As String, ByVal iSCssOver As String, ByVal iSImage As String, ByVal iSImageDown As String, ByVal iSImageOver As String, ByVal iSLIcon As String, ByVal iSLIconDown As String, ByVal iSLIconOver As String, ByVal iSRIcon As String, ByVal iSRIconDown As String, ByVal iSRIconOver As String, _
                    ByVal iTextAlign As Integer, ByVal iURL As String, ByVal iURLTarget As String, ByVal iWidth As String) As Integer
            ' One Try covers every step: building the connection, building the parameters, running
            ' the command and reading the ID back. A failure at any of these points therefore ends
            ' in the Catch below rather than escaping to the caller directly.
            Try
                'Setup the DB Command
                Dim iDB As New SqlConnection(mConnection)
                ' SqlClient binds stored-procedure parameters by their @ names. Each name below
                ' must match the procedure's declared parameter exactly, but the order in which
                ' they are added does not matter.
                Dim iCmd As New SqlCommand("lgk_AddMenuItem", iDB)
                ' StoredProcedure makes SqlClient call the procedure by name, with the collection
                ' as its arguments, instead of treating the string as SQL text.
                iCmd.CommandType = CommandType.StoredProcedure

                'RETURN VALUE
                Dim prmID As New SqlParameter("@IDMenuItem", SqlDbType.Int, 4)
                ' An Output parameter is filled in by the procedure and can only be read once the
                ' command has run; no input value is set on it.
                prmID.Direction = ParameterDirection.Output
                ' Keeping the reference in prmID lets the method read the generated ID after
                ' execution without looking it up in the collection.
                iCmd.Parameters.Add(prmID)

                'ADD ALL PARAMETERS
                Dim prmName As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
                ' For NVarChar parameters the size is a character limit, and SqlClient sends at
                ' most that many characters, so an iName longer than 150 is cut rather than
                ' rejected. A Nothing string leaves Value unset instead of DBNull.Value, which
                ' SqlClient treats as an argument not supplied.
                prmName.Value = iName
                iCmd.Parameters.Add(prmName)

                ' Title allows 4000 characters, the largest fixed NVarChar length, compared with
                ' 150 for iName.
                Dim prmTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 4000)
                prmTitle.Value = Title
                iCmd.Parameters.Add(prmTitle)

                ' For Int parameters the size of 4 is the byte width of the SQL type and limits
                ' nothing; the Integer argument is sent as given.
                Dim prmStartItemID As New SqlParameter("@StartItemID", SqlDbType.Int, 4)
                prmStartItemID.Value = StartItemID
                iCmd.Parameters.Add(prmStartItemID)

                ' StartItemID and ParentItemID are passed through unchecked; this method does not
                ' verify that they refer to existing rows.
                Dim prmParentItemID As New SqlParameter("@ParentItemID", SqlDbType.Int, 4)
                prmParentItemID.Value = ParentItemID
                iCmd.Parameters.Add(prmParentItemID)

                ' Sort is sent unchanged, with no range or uniqueness check, so two calls may send
                ' the same value.
                Dim prmSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
                prmSort.Value = Sort
                iCmd.Parameters.Add(prmSort)

                'Appendvars
                Dim prmAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                ' AppendVars has the same 150-character cap as iName.
                prmAppendVars.Value = AppendVars
                iCmd.Parameters.Add(prmAppendVars)

                'tabType
                Dim prmtabType As New SqlParameter("@tabType", SqlDbType.Int, 4)
                ' tabType and tabItemID are plain Integers sent as given.
                prmtabType.Value = tabType
                iCmd.Parameters.Add(prmtabType)

                'tabItemID
                Dim prmtabItemID As New SqlParameter("@tabItemID", SqlDbType.Int, 4)
                prmtabItemID.Value = tabItemID
                iCmd.Parameters.Add(prmtabItemID)

                'Selected
                Dim prmSelected As New SqlParameter("@Selected", SqlDbType.Int, 4)
                ' Selected is an Integer rather than a Boolean, so it skips the Math.Abs
                ' conversion used for the Bit parameters and any whole number reaches the
                ' procedure.
                prmSelected.Value = Selected
                iCmd.Parameters.Add(prmSelected)

                Dim prmInternal As New SqlParameter("@Internal", SqlDbType.Bit, 1)
                ' CInt(True) is -1 in VB, so Math.Abs turns it into 1, while False stays 0. For
                ' example, Internal = True gives CInt = -1 and then 1, the value stored in the Bit
                ' parameter.
                prmInternal.Value = Math.Abs(CInt(Internal))
                iCmd.Parameters.Add(prmInternal)

                Dim prmTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
                prmTabID.Value = TabID
                iCmd.Parameters.Add(prmTabID)

                Dim prmElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                prmElementsID.Value = ElementsID
                iCmd.Parameters.Add(prmElementsID)

                ' PortalID is passed as an Integer like TabID and ElementsID, with no check
                ' against any range.
                Dim prmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                prmPortalID.Value = PortalID
                iCmd.Parameters.Add(prmPortalID)

                ' EnableCounts is also an Integer sent raw, without the Boolean-to-bit conversion.
                Dim prmEnableCounts As New SqlParameter("@EnableCounts", SqlDbType.Int, 4)
                prmEnableCounts.Value = EnableCounts
                iCmd.Parameters.Add(prmEnableCounts)

                ' spCountType is capped at 50 characters.
                Dim prmspCountType As New SqlParameter("@spCountType", SqlDbType.NVarChar, 50)
                prmspCountType.Value = spCountType
                iCmd.Parameters.Add(prmspCountType)

                'AuthorizedRoles
                Dim prmAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
                ' AuthorizedRoles travels as a single string of up to 500 characters; its contents
                ' are not split or checked here.
                prmAuthorizedRoles.Value = AuthorizedRoles
                iCmd.Parameters.Add(prmAuthorizedRoles)

                ' Release is an Integer passed unchanged.
                Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                prmRelease.Value = Release
                iCmd.Parameters.Add(prmRelease)

                Dim prmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' LastUpdated is the one parameter not taken from an argument. It is set to Now,
                ' the local date and time of the machine running this code at the moment the
                ' parameter is built.
                prmLastUpdated.Value = Now
                iCmd.Parameters.Add(prmLastUpdated)

                ' RequireLogin, like Selected and EnableCounts, is an Integer sent as is.
                Dim prmRequireLogin As New SqlParameter("@RequireLogin", SqlDbType.Int, 4)
                prmRequireLogin.Value = RequireLogin
                iCmd.Parameters.Add(prmRequireLogin)

                Dim prmShowTitle As New SqlParameter("@ShowTitle", SqlDbType.Bit, 1)
                ' ShowTitle uses the same -1 to 1 conversion as Internal, and ShowImage,
                ' iCausesValidation, iIsDisabled and NoWrap repeat it below. These are the six
                ' Boolean arguments of the method.
                prmShowTitle.Value = Math.Abs(CInt(ShowTitle))
                iCmd.Parameters.Add(prmShowTitle)

                Dim prmShowImage As New SqlParameter("@ShowImage", SqlDbType.Bit, 1)
                prmShowImage.Value = Math.Abs(CInt(ShowImage))
                iCmd.Parameters.Add(prmShowImage)

                ' CSS-class strings in this method are capped at 50 characters, while image and
                ' icon strings get 400.
                Dim prmgChildSelectedCss As New SqlParameter("@gChildSelectedCss", SqlDbType.NVarChar, 50)
                prmgChildSelectedCss.Value = gChildSelectedCss
                iCmd.Parameters.Add(prmgChildSelectedCss)

                ' Expand direction, effect, both offsets and orientation are Integers passed
                ' untouched; no range is checked, so negative offsets reach the procedure as
                ' given.
                Dim prmgExpandDirection As New SqlParameter("@gExpandDirection", SqlDbType.Int, 4)
                prmgExpandDirection.Value = gExpandDirection
                iCmd.Parameters.Add(prmgExpandDirection)

                Dim prmgExpandEffect As New SqlParameter("@gExpandEffect", SqlDbType.Int, 4)
                prmgExpandEffect.Value = gExpandEffect
                iCmd.Parameters.Add(prmgExpandEffect)

                Dim prmgExpandOffsetX As New SqlParameter("@gExpandOffsetX", SqlDbType.Int, 4)
                prmgExpandOffsetX.Value = gExpandOffsetX
                iCmd.Parameters.Add(prmgExpandOffsetX)

                Dim prmgExpandOffsetY As New SqlParameter("@gExpandOffsetY", SqlDbType.Int, 4)
                prmgExpandOffsetY.Value = gExpandOffsetY
                iCmd.Parameters.Add(prmgExpandOffsetY)

                Dim prmgOrientation As New SqlParameter("@gOrientation", SqlDbType.Int, 4)
                prmgOrientation.Value = gOrientation
                iCmd.Parameters.Add(prmgOrientation)

                Dim prmiChildExpandedCss As New SqlParameter("@iChildExpandedCss", SqlDbType.NVarChar, 50)
                prmiChildExpandedCss.Value = iChildExpandedCss
                iCmd.Parameters.Add(prmiChildExpandedCss)

                ' Image values allow 400 characters, and a longer value is cut at 400 with no
                ' warning from this method.
                Dim prmiChildExpandedImage As New SqlParameter("@iChildExpandedImage", SqlDbType.NVarChar, 400)
                prmiChildExpandedImage.Value = iChildExpandedImage
                iCmd.Parameters.Add(prmiChildExpandedImage)

                Dim prmiChildExpandedLIcon As New SqlParameter("@iChildExpandedLIcon", SqlDbType.NVarChar, 400)
                prmiChildExpandedLIcon.Value = iChildExpandedLIcon
                iCmd.Parameters.Add(prmiChildExpandedLIcon)

                Dim prmiChildExpandedRIcon As New SqlParameter("@iChildExpandedRIcon", SqlDbType.NVarChar, 400)
                prmiChildExpandedRIcon.Value = iChildExpandedRIcon
                iCmd.Parameters.Add(prmiChildExpandedRIcon)


                ' The selected-child values come in normal, Down and Over variants for CSS, image
                ' and both icons. Each variant needs its own parameter even when the caller passes
                ' identical strings.
                Dim prmiChildSelectedCss As New SqlParameter("@iChildSelectedCss", SqlDbType.NVarChar, 50)
                prmiChildSelectedCss.Value = iChildSelectedCss
                iCmd.Parameters.Add(prmiChildSelectedCss)

                Dim prmiChildSelectedCssDown As New SqlParameter("@iChildSelectedCssDown", SqlDbType.NVarChar, 50)
                prmiChildSelectedCssDown.Value = iChildSelectedCssDown
                iCmd.Parameters.Add(prmiChildSelectedCssDown)

                Dim prmiChildSelectedCssOver As New SqlParameter("@iChildSelectedCssOver", SqlDbType.NVarChar, 50)
                prmiChildSelectedCssOver.Value = iChildSelectedCssOver
                iCmd.Parameters.Add(prmiChildSelectedCssOver)

                Dim prmiChildSelectedImage As New SqlParameter("@iChildSelectedImage", SqlDbType.NVarChar, 400)
                prmiChildSelectedImage.Value = iChildSelectedImage
                iCmd.Parameters.Add(prmiChildSelectedImage)

                Dim prmiChildSelectedImageDown As New SqlParameter("@iChildSelectedImageDown", SqlDbType.NVarChar, 400)
                prmiChildSelectedImageDown.Value = iChildSelectedImageDown
                iCmd.Parameters.Add(prmiChildSelectedImageDown)

                Dim prmiChildSelectedImageOver As New SqlParameter("@iChildSelectedImageOver", SqlDbType.NVarChar, 400)
                prmiChildSelectedImageOver.Value = iChildSelectedImageOver
                iCmd.Parameters.Add(prmiChildSelectedImageOver)

                ' Right-side icons are added before left-side ones here, the reverse of the later
                ' iLIcon and iRIcon order, which has no effect because binding is by name.
                Dim prmiChildRSelectedIcon As New SqlParameter("@iChildRSelectedIcon", SqlDbType.NVarChar, 400)
                prmiChildRSelectedIcon.Value = iChildRSelectedIcon
                iCmd.Parameters.Add(prmiChildRSelectedIcon)

                Dim prmiChildRSelectedIconDown As New SqlParameter("@iChildRSelectedIconDown", SqlDbType.NVarChar, 400)
                prmiChildRSelectedIconDown.Value = iChildRSelectedIconDown
                iCmd.Parameters.Add(prmiChildRSelectedIconDown)

                Dim prmiChildRSelectedIconOver As New SqlParameter("@iChildRSelectedIconOver", SqlDbType.NVarChar, 400)
                prmiChildRSelectedIconOver.Value = iChildRSelectedIconOver
                iCmd.Parameters.Add(prmiChildRSelectedIconOver)

                Dim prmiChildLSelectedIcon As New SqlParameter("@iChildLSelectedIcon", SqlDbType.NVarChar, 400)
                prmiChildLSelectedIcon.Value = iChildLSelectedIcon
                iCmd.Parameters.Add(prmiChildLSelectedIcon)

                Dim prmiChildLSelectedIconDown As New SqlParameter("@iChildLSelectedIconDown", SqlDbType.NVarChar, 400)
                prmiChildLSelectedIconDown.Value = iChildLSelectedIconDown
                iCmd.Parameters.Add(prmiChildLSelectedIconDown)

                Dim prmiChildLSelectedIconOver As New SqlParameter("@iChildLSelectedIconOver", SqlDbType.NVarChar, 400)
                prmiChildLSelectedIconOver.Value = iChildLSelectedIconOver
                iCmd.Parameters.Add(prmiChildLSelectedIconOver)


                ' gCss shares the 50-character CSS cap.
                Dim prmgCss As New SqlParameter("@gCss", SqlDbType.NVarChar, 50)
                prmgCss.Value = gCss
                iCmd.Parameters.Add(prmgCss)

                ' gHeight, gWidth and iWidth are capped at 4 characters. A value such as 100% fits
                ' exactly, while 1000px would reach the procedure as 1000; iHeight, by contrast,
                ' allows 50.
                Dim prmgHeight As New SqlParameter("@gHeight", SqlDbType.NVarChar, 4)
                prmgHeight.Value = gHeight
                iCmd.Parameters.Add(prmgHeight)

                ' Unlike TabID or PortalID, GroupID is a string, so it is sent as NVarChar of up
                ' to 50 characters.
                Dim prmGroupID As New SqlParameter("@GroupID", SqlDbType.NVarChar, 50)
                prmGroupID.Value = GroupID
                iCmd.Parameters.Add(prmGroupID)

                ' gItemSpacing is an Integer sent unchanged.
                Dim prmgItemSpacing As New SqlParameter("@gItemSpacing", SqlDbType.Int, 4)
                prmgItemSpacing.Value = gItemSpacing
                iCmd.Parameters.Add(prmgItemSpacing)

                Dim prmgSelectedCss As New SqlParameter("@gSelectedCss", SqlDbType.NVarChar, 50)
                prmgSelectedCss.Value = gSelectedCss
                iCmd.Parameters.Add(prmgSelectedCss)

                Dim prmgWidth As New SqlParameter("@gWidth", SqlDbType.NVarChar, 4)
                prmgWidth.Value = gWidth
                iCmd.Parameters.Add(prmgWidth)

                ' iAlt allows 300 characters.
                Dim prmiAlt As New SqlParameter("@iAlt", SqlDbType.NVarChar, 300)
                prmiAlt.Value = iAlt
                iCmd.Parameters.Add(prmiAlt)

                ' iCausesValidation is converted to 1 or 0 exactly as Internal is.
                Dim prmiCausesValidation As New SqlParameter("@iCausesValidation", SqlDbType.Bit, 1)
                prmiCausesValidation.Value = Math.Abs(CInt(iCausesValidation))
                iCmd.Parameters.Add(prmiCausesValidation)

                ' iClientSideOnClick is limited to 50 characters, so a longer value is cut at that
                ' length.
                Dim prmiClientSideOnClick As New SqlParameter("@iClientSideOnClick", SqlDbType.NVarChar, 50)
                prmiClientSideOnClick.Value = iClientSideOnClick
                iCmd.Parameters.Add(prmiClientSideOnClick)

                Dim prmiCss As New SqlParameter("@iCss", SqlDbType.NVarChar, 50)
                prmiCss.Value = iCss
                iCmd.Parameters.Add(prmiCss)

                Dim prmiCssDown As New SqlParameter("@iCssDown", SqlDbType.NVarChar, 50)
                prmiCssDown.Value = iCssDown
                iCmd.Parameters.Add(prmiCssDown)

                Dim prmiCssOver As New SqlParameter("@iCssOver", SqlDbType.NVarChar, 50)
                prmiCssOver.Value = iCssOver
                iCmd.Parameters.Add(prmiCssOver)

                Dim prmiHeight As New SqlParameter("@iHeight", SqlDbType.NVarChar, 50)
                prmiHeight.Value = iHeight
                iCmd.Parameters.Add(prmiHeight)

                ' iID is a caller-supplied string of up to 50 characters, separate from the
                ' numeric value returned through @IDMenuItem.
                Dim prmiID As New SqlParameter("@iID", SqlDbType.NVarChar, 50)
                prmiID.Value = iID
                iCmd.Parameters.Add(prmiID)

                Dim prmiImage As New SqlParameter("@iImage", SqlDbType.NVarChar, 400)
                prmiImage.Value = iImage
                iCmd.Parameters.Add(prmiImage)

                Dim prmiImageDown As New SqlParameter("@iImageDown", SqlDbType.NVarChar, 400)
                prmiImageDown.Value = iImageDown
                iCmd.Parameters.Add(prmiImageDown)

                Dim prmiImageOver As New SqlParameter("@iImageOver", SqlDbType.NVarChar, 400)
                prmiImageOver.Value = iImageOver
                iCmd.Parameters.Add(prmiImageOver)

                ' iIsDisabled follows the same Boolean-to-bit conversion.
                Dim prmiIsDisabled As New SqlParameter("@iIsDisabled", SqlDbType.Bit, 1)
                prmiIsDisabled.Value = Math.Abs(CInt(iIsDisabled))
                iCmd.Parameters.Add(prmiIsDisabled)

                ' iItemType is an Integer passed untouched.
                Dim prmiItemType As New SqlParameter("@iItemType", SqlDbType.Int, 4)
                prmiItemType.Value = iItemType
                iCmd.Parameters.Add(prmiItemType)

                ' iShortCut is the shortest text field apart from the 4-character sizes, capped at
                ' 20 characters.
                Dim prmiShortCut As New SqlParameter("@iShortCut", SqlDbType.NVarChar, 20)
                prmiShortCut.Value = iShortCut
                iCmd.Parameters.Add(prmiShortCut)

                Dim prmiLIcon As New SqlParameter("@iLIcon", SqlDbType.NVarChar, 400)
                prmiLIcon.Value = iLIcon
                iCmd.Parameters.Add(prmiLIcon)

                Dim prmiLIconDown As New SqlParameter("@iLIconDown", SqlDbType.NVarChar, 400)
                prmiLIconDown.Value = iLIconDown
                iCmd.Parameters.Add(prmiLIconDown)

                Dim prmiLIconOver As New SqlParameter("@iLIconOver", SqlDbType.NVarChar, 400)
                prmiLIconOver.Value = iLIconOver
                iCmd.Parameters.Add(prmiLIconOver)

                ' Icon widths and heights are Integers, unlike gWidth and iWidth, which are short
                ' strings.
                Dim prmiLIconWidth As New SqlParameter("@iLIconWidth", SqlDbType.Int, 4)
                prmiLIconWidth.Value = iLIconWidth
                iCmd.Parameters.Add(prmiLIconWidth)

                Dim prmiLIconHeight As New SqlParameter("@iLIconHeight", SqlDbType.Int, 4)
                prmiLIconHeight.Value = iLIconHeight
                iCmd.Parameters.Add(prmiLIconHeight)

                Dim prmiRIcon As New SqlParameter("@iRIcon", SqlDbType.NVarChar, 400)
                prmiRIcon.Value = iRIcon
                iCmd.Parameters.Add(prmiRIcon)

                Dim prmiRIconDown As New SqlParameter("@iRIconDown", SqlDbType.NVarChar, 400)
                prmiRIconDown.Value = iRIconDown
                iCmd.Parameters.Add(prmiRIconDown)

                Dim prmiRIconOver As New SqlParameter("@iRIconOver", SqlDbType.NVarChar, 400)
                prmiRIconOver.Value = iRIconOver
                iCmd.Parameters.Add(prmiRIconOver)

                Dim prmiRIconWidth As New SqlParameter("@iRIconWidth", SqlDbType.Int, 4)
                prmiRIconWidth.Value = iRIconWidth
                iCmd.Parameters.Add(prmiRIconWidth)

                Dim prmiRIconHeight As New SqlParameter("@iRIconHeight", SqlDbType.Int, 4)
                prmiRIconHeight.Value = iRIconHeight
                iCmd.Parameters.Add(prmiRIconHeight)

                ' NoWrap is the last Boolean converted with Math.Abs(CInt(...)).
                Dim prmNoWrap As New SqlParameter("@NoWrap", SqlDbType.Bit, 1)
                prmNoWrap.Value = Math.Abs(CInt(NoWrap))
                iCmd.Parameters.Add(prmNoWrap)

                ' iSearchText allows 100 characters.
                Dim prmiSearchText As New SqlParameter("@iSearchText", SqlDbType.NVarChar, 100)
                prmiSearchText.Value = iSearchText
                iCmd.Parameters.Add(prmiSearchText)

                ' The iS-prefixed block has the same shape as the item's own CSS, image and icon
                ' fields, in normal, Down and Over forms, with the same 50- and 400-character
                ' caps.
                Dim prmiSCss As New SqlParameter("@iSCss", SqlDbType.NVarChar, 50)
                prmiSCss.Value = iSCss
                iCmd.Parameters.Add(prmiSCss)

                Dim prmiSCssDown As New SqlParameter("@iSCssDown", SqlDbType.NVarChar, 50)
                prmiSCssDown.Value = iSCssDown
                iCmd.Parameters.Add(prmiSCssDown)

                Dim prmiSCssOver As New SqlParameter("@iSCssOver", SqlDbType.NVarChar, 50)
                prmiSCssOver.Value = iSCssOver
                iCmd.Parameters.Add(prmiSCssOver)

                Dim prmiSImage As New SqlParameter("@iSImage", SqlDbType.NVarChar, 400)
                prmiSImage.Value = iSImage
                iCmd.Parameters.Add(prmiSImage)

                Dim prmiSImageDown As New SqlParameter("@iSImageDown", SqlDbType.NVarChar, 400)
                prmiSImageDown.Value = iSImageDown
                iCmd.Parameters.Add(prmiSImageDown)

                Dim prmiSImageOver As New SqlParameter("@iSImageOver", SqlDbType.NVarChar, 400)
                prmiSImageOver.Value = iSImageOver
                iCmd.Parameters.Add(prmiSImageOver)

                Dim prmiSLIcon As New SqlParameter("@iSLIcon", SqlDbType.NVarChar, 400)
                prmiSLIcon.Value = iSLIcon
                iCmd.Parameters.Add(prmiSLIcon)

                Dim prmiSLIconDown As New SqlParameter("@iSLIconDown", SqlDbType.NVarChar, 400)
                prmiSLIconDown.Value = iSLIconDown
                iCmd.Parameters.Add(prmiSLIconDown)

                Dim prmiSLIconOver As New SqlParameter("@iSLIconOver", SqlDbType.NVarChar, 400)
                prmiSLIconOver.Value = iSLIconOver
                iCmd.Parameters.Add(prmiSLIconOver)

                Dim prmiSRIcon As New SqlParameter("@iSRIcon", SqlDbType.NVarChar, 400)
                prmiSRIcon.Value = iSRIcon
                iCmd.Parameters.Add(prmiSRIcon)

                Dim prmiSRIconDown As New SqlParameter("@iSRIconDown", SqlDbType.NVarChar, 400)
                prmiSRIconDown.Value = iSRIconDown
                iCmd.Parameters.Add(prmiSRIconDown)

                Dim prmiSRIconOver As New SqlParameter("@iSRIconOver", SqlDbType.NVarChar, 400)
                prmiSRIconOver.Value = iSRIconOver
                iCmd.Parameters.Add(prmiSRIconOver)

                ' iTextAlign is an Integer sent as given.
                Dim prmiTextAlign As New SqlParameter("@iTextAlign", SqlDbType.Int, 4)
                prmiTextAlign.Value = iTextAlign
                iCmd.Parameters.Add(prmiTextAlign)

                ' iURL allows 400 characters, the same as the image fields, while iURLTarget below
                ' allows 50.
                Dim prmiURL As New SqlParameter("@iURL", SqlDbType.NVarChar, 400)
                prmiURL.Value = iURL
                iCmd.Parameters.Add(prmiURL)

                Dim prmiURLTarget As New SqlParameter("@iURLTarget", SqlDbType.NVarChar, 50)
                prmiURLTarget.Value = iURLTarget
                iCmd.Parameters.Add(prmiURLTarget)

                ' iWidth is the last argument and shares the 4-character cap of gHeight and
                ' gWidth.
                Dim prmiWidth As New SqlParameter("@iWidth", SqlDbType.NVarChar, 4)
                prmiWidth.Value = iWidth
                iCmd.Parameters.Add(prmiWidth)

                'Run the Command
                iDB.Open()
                ' The connection is opened only after every parameter is in place, so a failure
                ' while building parameters happens before it is opened. After the helper runs the
                ' command, the result is read from prmID; if the procedure leaves it unset its
                ' value is DBNull, CInt throws, and control reaches the Catch.
                ExecuteNonQueryAndClose(iCmd)

                'Return the Values
                AddMenuItem = CInt(prmID.Value)

            Catch Exp As Exception
                ' ThrowErrors is an inherited switch: when it is set, the exception is passed
                ' together with this instance to RaiseError, and otherwise it is only published.
                If ThrowErrors Then
                    RaiseError(Me, Exp)
                Else
                    ' Publish hands the exception to the exception-management block's configured
                    ' publishers, and nothing is rethrown on this branch.
                    ExceptionManager.Publish(Exp)
                End If
                ' Both branches yield 0 as long as RaiseError returns. For a published error that
                ' was not thrown, comparing the result with 0 is the only sign the caller gets.
                Return 0
            End Try
        End Function

#End Region


#End Region

    End Class

End Namespace
