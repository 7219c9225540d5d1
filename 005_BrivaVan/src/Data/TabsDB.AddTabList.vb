' Inserts one new tab-list record, with its full set of colours, images, fonts, sizes and CSS
' class names, through the stored procedure lgk_AddTabList and returns the identifier the
' procedure writes into its output parameter. AddTabList builds a SqlCommand with one typed
' parameter per argument, and converts the two Boolean flags to 0 or 1 for bit columns. It opens a
' connection from the mConnection member and hands the command to ExecuteNonQueryAndClose from the
' inherited base class. Any exception goes to RaiseError or to the exception manager, depending on
' ThrowErrors, and the method then returns 0 instead of an identifier.
#Region " Imports "
Imports System.Math
Imports eA = beldaVan
Imports System.Data.SqlClient
Imports Coalesys
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
#End Region

Namespace Data
Partial Public Class TabsDB
    Inherits eA.Data.Base


#Region "Add"
    ''' <summary>Adds a new Tab</summary>
    ''' <returns>Tab ID</returns>
    Public Function AddTabList( _
                ByVal CreatedByUsersID As Integer, _
                ByVal CreatedDate As Date, _
                ByVal Title As String, _
                ByVal PortalID As Integer, _
                ByVal BackgroundColor As String, _
                ByVal BackgroundImage As String, _
                ByVal ButtonColor As String, _
                ByVal ButtonInnerHighlightColor As String, _
                ByVal ButtonInnerShadowColor As String, _
                ByVal ButtonOuterHighlightColor As String, _
                ByVal ButtonOuterShadowColor As String, _
                ByVal ClearPixelImage As String, _
                ByVal IconHeight As Integer, _
                ByVal IconWidth As Integer, _
                ByVal ItemSpacing As Integer, _
                ByVal LoadingText As String, _
                ByVal InnerHighlightColor As String, _
                ByVal InnerShadowColor As String, _
                ByVal OuterHighlightColor As String, _
                ByVal OuterShadowColor As String, _
                ByVal ScrollDownActiveImage As String, _
                ByVal ScrollDownDisabledImage As String, _
                ByVal ScrollDownEnabledImage As String, _
                ByVal ScrollUpActiveImage As String, _
                ByVal ScrollUpDisabledImage As String, _
                ByVal ScrollUpEnabledImage As String, _
                ByVal AutoSizeToFrame As Boolean, _
                ByVal BorderSize As Integer, _
                ByVal ButtonBorderSize As Integer, _
                ByVal ButtonHeight As Integer, _
                ByVal PanelHeight As String, _
                ByVal PanelTop As Integer, _
                ByVal PanelWidth As String, _
                ByVal ButtonFontAlign As Integer, _
                ByVal ButtonFontColor As String, _
                ByVal ButtonFontFamily As String, _
                ByVal ButtonFontSize As String, _
                ByVal ButtonFontWeight As String, _
                ByVal ButtonFontPadLeft As Integer, _
                ByVal ButtonFontStyle As String, _
                ByVal ButtonFontPadRight As Integer, _
                ByVal ItemFontAlign As Integer, _
                ByVal ItemFontColor As String, _
                ByVal ItemFontFamily As String, _
                ByVal ItemFontSize As String, _
                ByVal ItemFontWeight As String, _
                ByVal ItemFontPadLeft As Integer, _
                ByVal ItemFontStyle As String, _
                ByVal ItemFontPadRight As Integer, _
                ByVal HoverFontAlign As Integer, _
                ByVal HoverFontColor As String, _
                ByVal HoverFontFamily As String, _
                ByVal HoverFontSize As String, _
                ByVal HoverFontWeight As String, _
                ByVal HoverFontPadLeft As Integer, _
                ByVal HoverFontStyle As String, _
                ByVal HoverFontPadRight As Integer, _
                ByVal ZIndex As Integer, _
                ByVal DividerHeight As Integer, _
                ByVal DividerColor As String, _
                ByVal Effect As Integer, _
                ByVal ExpandMode As Integer, _
                ByVal ButtonBackgroundImage As String, _
                ByVal SelectButtonBackgroundImage As String, _
                ByVal FollowYScroll As Boolean, _
                ByVal GenPrefix As String, _
                ByVal SectionHeight As Integer, _
                ByVal BHoverFontAlign As Integer, _
                ByVal BHoverFontColor As String, _
                ByVal BHoverFontFamily As String, _
                ByVal BHoverFontSize As String, _
                ByVal BHoverFontWeight As String, _
                ByVal BHoverFontPadLeft As Integer, _
                ByVal BHoverFontStyle As String, _
                ByVal BHoverFontPadRight As Integer, _
                ByVal IsEdit As Integer, _
                ByVal BorderColor As String, _
                ByVal CssClass As String, _
                ByVal DefaultTabCssOff As String, _
                ByVal DefaultTabCssOn As String, _
                ByVal DefaultItemCssOff As String, _
                ByVal DefaultItemCssOn As String, _
                ByVal IconPosition As Integer, _
                ByVal ScrollMode As Integer) As Integer
        ' Result of the call. It is set from the output parameter only after a successful
        ' execution, and the Catch block forces it to 0, so a return value of 0 marks the failure
        ' path.
        Dim mReturn As Integer
        ' One Try covers building the parameters, opening the connection, executing and reading
        ' the identifier. A failure at any of these steps ends in the same handler and yields 0.
        Try
            ' The connection is created here but opened only after every parameter has been
            ' attached, just before execution, so it is not held open while the long parameter
            ' list is built.
            Dim mConnect As New SqlConnection(Me.mConnection)
            ' With CommandType.StoredProcedure, SqlClient passes each parameter by its name. The
            ' order of the Add calls below therefore does not matter, but every name must match a
            ' parameter the procedure declares.
            Dim mCommand As New SqlCommand("lgk_AddTabList", mConnect)
            mCommand.CommandType = CommandType.StoredProcedure
            ' Output parameter that receives the new record's identifier. No input value is set.
            ' After execution its Value holds whatever the procedure assigned to @IDTabList.
            Dim mReturnParam As New SqlParameter("@IDTabList", SqlDbType.Int, 4)
            mReturnParam.Direction = ParameterDirection.Output
            mCommand.Parameters.Add(mReturnParam)
            ' For fixed-length types such as Int, SqlClient ignores the size argument, so the 4 on
            ' each Int parameter has no effect on what is sent.
            Dim mCreatedByUsersID As New SqlParameter("@CreatedByUsersID", System.Data.SqlDbType.Int, 4)
            mCreatedByUsersID.Value = CreatedByUsersID
            mCommand.Parameters.Add(mCreatedByUsersID)
            ' The caller's Date is sent as SQL datetime, which cannot hold years before 1753. An
            ' unset Date (Date.MinValue) fails at execution, is caught below, and the method
            ' returns 0.
            Dim mCreatedDate As New SqlParameter("@CreatedDate", System.Data.SqlDbType.DateTime, 8)
            mCreatedDate.Value = CreatedDate
            mCommand.Parameters.Add(mCreatedDate)
            ' For NVarChar parameters the size is the most characters SqlClient sends, so a Title
            ' longer than 150 characters reaches the procedure as its first 150. A Title of
            ' Nothing leaves Value as Nothing, which SqlClient does not send as SQL NULL. In that
            ' case the procedure's default applies, or the call fails if it has none.
            Dim mTitle As New SqlParameter("@Title", System.Data.SqlDbType.NVarChar, 150)
            mTitle.Value = Title
            mCommand.Parameters.Add(mTitle)
            Dim mPortalID As New SqlParameter("@PortalID", System.Data.SqlDbType.Int, 4)
            mPortalID.Value = PortalID
            mCommand.Parameters.Add(mPortalID)
            ' Colour values are limited to six characters, the same as every other colour
            ' parameter below. A seven-character value reaches the procedure as its first six.
            Dim mBackgroundColor As New SqlParameter("@BackgroundColor", System.Data.SqlDbType.NVarChar, 6)
            mBackgroundColor.Value = BackgroundColor
            mCommand.Parameters.Add(mBackgroundColor)
            ' Image paths here and in the other image parameters allow up to 250 characters and
            ' are passed without any check that the path exists.
            Dim mBackgroundImage As New SqlParameter("@BackgroundImage", System.Data.SqlDbType.NVarChar, 250)
            mBackgroundImage.Value = BackgroundImage
            mCommand.Parameters.Add(mBackgroundImage)
            ' The five button colour parameters that follow all share the six-character limit.
            ' Each string is sent exactly as the caller gave it, with no format check.
            Dim mButtonColor As New SqlParameter("@ButtonColor", System.Data.SqlDbType.NVarChar, 6)
            mButtonColor.Value = ButtonColor
            mCommand.Parameters.Add(mButtonColor)
            Dim mButtonInnerHighlightColor As New SqlParameter("@ButtonInnerHighlightColor", System.Data.SqlDbType.NVarChar, 6)
            mButtonInnerHighlightColor.Value = ButtonInnerHighlightColor
            mCommand.Parameters.Add(mButtonInnerHighlightColor)
            Dim mButtonInnerShadowColor As New SqlParameter("@ButtonInnerShadowColor", System.Data.SqlDbType.NVarChar, 6)
            mButtonInnerShadowColor.Value = ButtonInnerShadowColor
            mCommand.Parameters.Add(mButtonInnerShadowColor)
            Dim mButtonOuterHighlightColor As New SqlParameter("@ButtonOuterHighlightColor", System.Data.SqlDbType.NVarChar, 6)
            mButtonOuterHighlightColor.Value = ButtonOuterHighlightColor
            mCommand.Parameters.Add(mButtonOuterHighlightColor)
            Dim mButtonOuterShadowColor As New SqlParameter("@ButtonOuterShadowColor", System.Data.SqlDbType.NVarChar, 6)
            mButtonOuterShadowColor.Value = ButtonOuterShadowColor
            mCommand.Parameters.Add(mButtonOuterShadowColor)
            ' ClearPixelImage is another 250-character path, sent as given.
            Dim mClearPixelImage As New SqlParameter("@ClearPixelImage", System.Data.SqlDbType.NVarChar, 250)
            mClearPixelImage.Value = ClearPixelImage
            mCommand.Parameters.Add(mClearPixelImage)
            ' Integer dimensions such as IconHeight, IconWidth and ItemSpacing are passed through
            ' unchecked. Zero or negative values reach the procedure unchanged.
            Dim mIconHeight As New SqlParameter("@IconHeight", System.Data.SqlDbType.Int, 4)
            mIconHeight.Value = IconHeight
            mCommand.Parameters.Add(mIconHeight)
            Dim mIconWidth As New SqlParameter("@IconWidth", System.Data.SqlDbType.Int, 4)
            mIconWidth.Value = IconWidth
            mCommand.Parameters.Add(mIconWidth)
            Dim mItemSpacing As New SqlParameter("@ItemSpacing", System.Data.SqlDbType.Int, 4)
            mItemSpacing.Value = ItemSpacing
            mCommand.Parameters.Add(mItemSpacing)
            ' LoadingText is capped at 25 characters, so longer text is cut to its first 25.
            Dim mLoadingText As New SqlParameter("@LoadingText", System.Data.SqlDbType.NVarChar, 25)
            mLoadingText.Value = LoadingText
            mCommand.Parameters.Add(mLoadingText)
            ' The four panel highlight and shadow colours repeat the six-character limit used for
            ' the button colours.
            Dim mInnerHighlightColor As New SqlParameter("@InnerHighlightColor", System.Data.SqlDbType.NVarChar, 6)
            mInnerHighlightColor.Value = InnerHighlightColor
            mCommand.Parameters.Add(mInnerHighlightColor)
            Dim mInnerShadowColor As New SqlParameter("@InnerShadowColor", System.Data.SqlDbType.NVarChar, 6)
            mInnerShadowColor.Value = InnerShadowColor
            mCommand.Parameters.Add(mInnerShadowColor)
            Dim mOuterHighlightColor As New SqlParameter("@OuterHighlightColor", System.Data.SqlDbType.NVarChar, 6)
            mOuterHighlightColor.Value = OuterHighlightColor
            mCommand.Parameters.Add(mOuterHighlightColor)
            Dim mOuterShadowColor As New SqlParameter("@OuterShadowColor", System.Data.SqlDbType.NVarChar, 6)
            mOuterShadowColor.Value = OuterShadowColor
            mCommand.Parameters.Add(mOuterShadowColor)
            ' The six scroll-arrow images (down and up, each active, disabled and enabled) all use
            ' the 250-character path limit.
            Dim mScrollDownActiveImage As New SqlParameter("@ScrollDownActiveImage", System.Data.SqlDbType.NVarChar, 250)
            mScrollDownActiveImage.Value = ScrollDownActiveImage
            mCommand.Parameters.Add(mScrollDownActiveImage)
            Dim mScrollDownDisabledImage As New SqlParameter("@ScrollDownDisabledImage", System.Data.SqlDbType.NVarChar, 250)
            mScrollDownDisabledImage.Value = ScrollDownDisabledImage
            mCommand.Parameters.Add(mScrollDownDisabledImage)
            Dim mScrollDownEnabledImage As New SqlParameter("@ScrollDownEnabledImage", System.Data.SqlDbType.NVarChar, 250)
            mScrollDownEnabledImage.Value = ScrollDownEnabledImage
            mCommand.Parameters.Add(mScrollDownEnabledImage)
            Dim mScrollUpActiveImage As New SqlParameter("@ScrollUpActiveImage", System.Data.SqlDbType.NVarChar, 250)
            mScrollUpActiveImage.Value = ScrollUpActiveImage
            mCommand.Parameters.Add(mScrollUpActiveImage)
            Dim mScrollUpDisabledImage As New SqlParameter("@ScrollUpDisabledImage", System.Data.SqlDbType.NVarChar, 250)
            mScrollUpDisabledImage.Value = ScrollUpDisabledImage
            mCommand.Parameters.Add(mScrollUpDisabledImage)
            Dim mScrollUpEnabledImage As New SqlParameter("@ScrollUpEnabledImage", System.Data.SqlDbType.NVarChar, 250)
            mScrollUpEnabledImage.Value = ScrollUpEnabledImage
            mCommand.Parameters.Add(mScrollUpEnabledImage)
            ' The Boolean is turned into a bit value by hand. In Visual Basic CInt(True) is -1,
            ' and Abs turns that into 1. CInt(False) is 0 and stays 0. So True is stored as 1 and
            ' False as 0.
            Dim mAutoSizeToFrame As New SqlParameter("@AutoSizeToFrame", System.Data.SqlDbType.Bit, 1)
            mAutoSizeToFrame.Value = Abs(CInt(AutoSizeToFrame))
            mCommand.Parameters.Add(mAutoSizeToFrame)
            ' BorderSize, ButtonBorderSize and ButtonHeight are plain integers with no range check
            ' in this method.
            Dim mBorderSize As New SqlParameter("@BorderSize", System.Data.SqlDbType.Int, 4)
            mBorderSize.Value = BorderSize
            mCommand.Parameters.Add(mBorderSize)
            Dim mButtonBorderSize As New SqlParameter("@ButtonBorderSize", System.Data.SqlDbType.Int, 4)
            mButtonBorderSize.Value = ButtonBorderSize
            mCommand.Parameters.Add(mButtonBorderSize)
            Dim mButtonHeight As New SqlParameter("@ButtonHeight", System.Data.SqlDbType.Int, 4)
            mButtonHeight.Value = ButtonHeight
            mCommand.Parameters.Add(mButtonHeight)
            ' PanelHeight is a String in a four-character NVarChar, unlike the integer sizes
            ' around it. A value such as "100%" fits, while "1000px" would arrive as "1000".
            Dim mPanelHeight As New SqlParameter("@PanelHeight", System.Data.SqlDbType.NVarChar, 4)
            mPanelHeight.Value = PanelHeight
            mCommand.Parameters.Add(mPanelHeight)
            ' PanelTop is an integer, sent as given.
            Dim mPanelTop As New SqlParameter("@PanelTop", System.Data.SqlDbType.Int, 4)
            mPanelTop.Value = PanelTop
            mCommand.Parameters.Add(mPanelTop)
            ' PanelWidth follows the same four-character string rule as PanelHeight.
            Dim mPanelWidth As New SqlParameter("@PanelWidth", System.Data.SqlDbType.NVarChar, 4)
            mPanelWidth.Value = PanelWidth
            mCommand.Parameters.Add(mPanelWidth)
            ' The button font settings follow. Each of the four font groups (Button, Item, Hover,
            ' BHover) sends the same eight fields with the same limits: align Int, colour 6,
            ' family 50, size 10, weight 10, left padding Int, style 50 and right padding Int.
            Dim mButtonFontAlign As New SqlParameter("@ButtonFontAlign", System.Data.SqlDbType.Int, 4)
            mButtonFontAlign.Value = ButtonFontAlign
            mCommand.Parameters.Add(mButtonFontAlign)
            Dim mButtonFontColor As New SqlParameter("@ButtonFontColor", System.Data.SqlDbType.NVarChar, 6)
            mButtonFontColor.Value = ButtonFontColor
            mCommand.Parameters.Add(mButtonFontColor)
            Dim mButtonFontFamily As New SqlParameter("@ButtonFontFamily", System.Data.SqlDbType.NVarChar, 50)
            mButtonFontFamily.Value = ButtonFontFamily
            mCommand.Parameters.Add(mButtonFontFamily)
            ' Font size is a string of up to 10 characters, so a unit suffix can be stored with
            ' the number.
            Dim mButtonFontSize As New SqlParameter("@ButtonFontSize", System.Data.SqlDbType.NVarChar, 10)
            mButtonFontSize.Value = ButtonFontSize
            mCommand.Parameters.Add(mButtonFontSize)
            Dim mButtonFontWeight As New SqlParameter("@ButtonFontWeight", System.Data.SqlDbType.NVarChar, 10)
            mButtonFontWeight.Value = ButtonFontWeight
            mCommand.Parameters.Add(mButtonFontWeight)
            Dim mButtonFontPadLeft As New SqlParameter("@ButtonFontPadLeft", System.Data.SqlDbType.Int, 4)
            mButtonFontPadLeft.Value = ButtonFontPadLeft
            mCommand.Parameters.Add(mButtonFontPadLeft)
            Dim mButtonFontStyle As New SqlParameter("@ButtonFontStyle", System.Data.SqlDbType.NVarChar, 50)
            mButtonFontStyle.Value = ButtonFontStyle
            mCommand.Parameters.Add(mButtonFontStyle)
            Dim mButtonFontPadRight As New SqlParameter("@ButtonFontPadRight", System.Data.SqlDbType.Int, 4)
            mButtonFontPadRight.Value = ButtonFontPadRight
            mCommand.Parameters.Add(mButtonFontPadRight)
            ' Item font group, with the same eight fields and limits as the button group.
            Dim mItemFontAlign As New SqlParameter("@ItemFontAlign", System.Data.SqlDbType.Int, 4)
            mItemFontAlign.Value = ItemFontAlign
            mCommand.Parameters.Add(mItemFontAlign)
            Dim mItemFontColor As New SqlParameter("@ItemFontColor", System.Data.SqlDbType.NVarChar, 6)
            mItemFontColor.Value = ItemFontColor
            mCommand.Parameters.Add(mItemFontColor)
            Dim mItemFontFamily As New SqlParameter("@ItemFontFamily", System.Data.SqlDbType.NVarChar, 50)
            mItemFontFamily.Value = ItemFontFamily
            mCommand.Parameters.Add(mItemFontFamily)
            Dim mItemFontSize As New SqlParameter("@ItemFontSize", System.Data.SqlDbType.NVarChar, 10)
            mItemFontSize.Value = ItemFontSize
            mCommand.Parameters.Add(mItemFontSize)
            Dim mItemFontWeight As New SqlParameter("@ItemFontWeight", System.Data.SqlDbType.NVarChar, 10)
            mItemFontWeight.Value = ItemFontWeight
            mCommand.Parameters.Add(mItemFontWeight)
            Dim mItemFontPadLeft As New SqlParameter("@ItemFontPadLeft", System.Data.SqlDbType.Int, 4)
            mItemFontPadLeft.Value = ItemFontPadLeft
            mCommand.Parameters.Add(mItemFontPadLeft)
            Dim mItemFontStyle As New SqlParameter("@ItemFontStyle", System.Data.SqlDbType.NVarChar, 50)
            mItemFontStyle.Value = ItemFontStyle
            mCommand.Parameters.Add(mItemFontStyle)
            Dim mItemFontPadRight As New SqlParameter("@ItemFontPadRight", System.Data.SqlDbType.Int, 4)
            mItemFontPadRight.Value = ItemFontPadRight
            mCommand.Parameters.Add(mItemFontPadRight)
            ' Hover font group, again with the same eight fields and limits.
            Dim mHoverFontAlign As New SqlParameter("@HoverFontAlign", System.Data.SqlDbType.Int, 4)
            mHoverFontAlign.Value = HoverFontAlign
            mCommand.Parameters.Add(mHoverFontAlign)
            Dim mHoverFontColor As New SqlParameter("@HoverFontColor", System.Data.SqlDbType.NVarChar, 6)
            mHoverFontColor.Value = HoverFontColor
            mCommand.Parameters.Add(mHoverFontColor)
            Dim mHoverFontFamily As New SqlParameter("@HoverFontFamily", System.Data.SqlDbType.NVarChar, 50)
            mHoverFontFamily.Value = HoverFontFamily
            mCommand.Parameters.Add(mHoverFontFamily)
            Dim mHoverFontSize As New SqlParameter("@HoverFontSize", System.Data.SqlDbType.NVarChar, 10)
            mHoverFontSize.Value = HoverFontSize
            mCommand.Parameters.Add(mHoverFontSize)
            Dim mHoverFontWeight As New SqlParameter("@HoverFontWeight", System.Data.SqlDbType.NVarChar, 10)
            mHoverFontWeight.Value = HoverFontWeight
            mCommand.Parameters.Add(mHoverFontWeight)
            Dim mHoverFontPadLeft As New SqlParameter("@HoverFontPadLeft", System.Data.SqlDbType.Int, 4)
            mHoverFontPadLeft.Value = HoverFontPadLeft
            mCommand.Parameters.Add(mHoverFontPadLeft)
            Dim mHoverFontStyle As New SqlParameter("@HoverFontStyle", System.Data.SqlDbType.NVarChar, 50)
            mHoverFontStyle.Value = HoverFontStyle
            mCommand.Parameters.Add(mHoverFontStyle)
            Dim mHoverFontPadRight As New SqlParameter("@HoverFontPadRight", System.Data.SqlDbType.Int, 4)
            mHoverFontPadRight.Value = HoverFontPadRight
            mCommand.Parameters.Add(mHoverFontPadRight)
            ' ZIndex is sent as any integer, including negative values.
            Dim mZIndex As New SqlParameter("@ZIndex", System.Data.SqlDbType.Int, 4)
            mZIndex.Value = ZIndex
            mCommand.Parameters.Add(mZIndex)
            ' DividerHeight is an unchecked integer, and DividerColor below keeps the
            ' six-character colour limit.
            Dim mDividerHeight As New SqlParameter("@DividerHeight", System.Data.SqlDbType.Int, 4)
            mDividerHeight.Value = DividerHeight
            mCommand.Parameters.Add(mDividerHeight)
            Dim mDividerColor As New SqlParameter("@DividerColor", System.Data.SqlDbType.NVarChar, 6)
            mDividerColor.Value = DividerColor
            mCommand.Parameters.Add(mDividerColor)
            ' Effect and ExpandMode are numeric codes. This method attaches no meaning to them and
            ' forwards whatever integer the caller passes.
            Dim mEffect As New SqlParameter("@Effect", System.Data.SqlDbType.Int, 4)
            mEffect.Value = Effect
            mCommand.Parameters.Add(mEffect)
            Dim mExpandMode As New SqlParameter("@ExpandMode", System.Data.SqlDbType.Int, 4)
            mExpandMode.Value = ExpandMode
            mCommand.Parameters.Add(mExpandMode)
            ' The two button background images, normal and selected, use the 250-character path
            ' limit.
            Dim mButtonBackgroundImage As New SqlParameter("@ButtonBackgroundImage", System.Data.SqlDbType.NVarChar, 250)
            mButtonBackgroundImage.Value = ButtonBackgroundImage
            mCommand.Parameters.Add(mButtonBackgroundImage)
            Dim mSelectButtonBackgroundImage As New SqlParameter("@SelectButtonBackgroundImage", System.Data.SqlDbType.NVarChar, 250)
            mSelectButtonBackgroundImage.Value = SelectButtonBackgroundImage
            mCommand.Parameters.Add(mSelectButtonBackgroundImage)
            ' Same Boolean-to-bit conversion as AutoSizeToFrame: True becomes Abs(-1) = 1 and
            ' False becomes 0.
            Dim mFollowYScroll As New SqlParameter("@FollowYScroll", System.Data.SqlDbType.Bit, 1)
            mFollowYScroll.Value = Abs(CInt(FollowYScroll))
            mCommand.Parameters.Add(mFollowYScroll)
            ' GenPrefix allows four characters, so a longer prefix is cut to its first four.
            Dim mGenPrefix As New SqlParameter("@GenPrefix", System.Data.SqlDbType.NVarChar, 4)
            mGenPrefix.Value = GenPrefix
            mCommand.Parameters.Add(mGenPrefix)
            ' SectionHeight is an unchecked integer.
            Dim mSectionHeight As New SqlParameter("@SectionHeight", System.Data.SqlDbType.Int, 4)
            mSectionHeight.Value = SectionHeight
            mCommand.Parameters.Add(mSectionHeight)
            ' BHover font group, the fourth set of the same eight font fields.
            Dim mBHoverFontAlign As New SqlParameter("@BHoverFontAlign", System.Data.SqlDbType.Int, 4)
            mBHoverFontAlign.Value = BHoverFontAlign
            mCommand.Parameters.Add(mBHoverFontAlign)
            Dim mBHoverFontColor As New SqlParameter("@BHoverFontColor", System.Data.SqlDbType.NVarChar, 6)
            mBHoverFontColor.Value = BHoverFontColor
            mCommand.Parameters.Add(mBHoverFontColor)
            Dim mBHoverFontFamily As New SqlParameter("@BHoverFontFamily", System.Data.SqlDbType.NVarChar, 50)
            mBHoverFontFamily.Value = BHoverFontFamily
            mCommand.Parameters.Add(mBHoverFontFamily)
            Dim mBHoverFontSize As New SqlParameter("@BHoverFontSize", System.Data.SqlDbType.NVarChar, 10)
            mBHoverFontSize.Value = BHoverFontSize
            mCommand.Parameters.Add(mBHoverFontSize)
            Dim mBHoverFontWeight As New SqlParameter("@BHoverFontWeight", System.Data.SqlDbType.NVarChar, 10)
            mBHoverFontWeight.Value = BHoverFontWeight
            mCommand.Parameters.Add(mBHoverFontWeight)
            Dim mBHoverFontPadLeft As New SqlParameter("@BHoverFontPadLeft", System.Data.SqlDbType.Int, 4)
            mBHoverFontPadLeft.Value = BHoverFontPadLeft
            mCommand.Parameters.Add(mBHoverFontPadLeft)
            Dim mBHoverFontStyle As New SqlParameter("@BHoverFontStyle", System.Data.SqlDbType.NVarChar, 50)
            mBHoverFontStyle.Value = BHoverFontStyle
            mCommand.Parameters.Add(mBHoverFontStyle)
            Dim mBHoverFontPadRight As New SqlParameter("@BHoverFontPadRight", System.Data.SqlDbType.Int, 4)
            mBHoverFontPadRight.Value = BHoverFontPadRight
            mCommand.Parameters.Add(mBHoverFontPadRight)
            ' IsEdit is an Integer sent as Int, not Bit. Unlike the two Boolean flags it is not
            ' normalised, so any integer, including -1, is stored as given.
            Dim mIsEdit As New SqlParameter("@IsEdit", System.Data.SqlDbType.Int, 4)
            mIsEdit.Value = IsEdit
            mCommand.Parameters.Add(mIsEdit)
            ' BorderColor keeps the six-character colour limit.
            Dim mBorderColor As New SqlParameter("@BorderColor", System.Data.SqlDbType.NVarChar, 6)
            mBorderColor.Value = BorderColor
            mCommand.Parameters.Add(mBorderColor)
            ' The CSS class name and the four default tab and item CSS names each allow 50
            ' characters.
            Dim mCssClass As New SqlParameter("@CssClass", System.Data.SqlDbType.NVarChar, 50)
            mCssClass.Value = CssClass
            mCommand.Parameters.Add(mCssClass)
            Dim mDefaultTabCssOff As New SqlParameter("@DefaultTabCssOff", System.Data.SqlDbType.NVarChar, 50)
            mDefaultTabCssOff.Value = DefaultTabCssOff
            mCommand.Parameters.Add(mDefaultTabCssOff)
            Dim mDefaultTabCssOn As New SqlParameter("@DefaultTabCssOn", System.Data.SqlDbType.NVarChar, 50)
            mDefaultTabCssOn.Value = DefaultTabCssOn
            mCommand.Parameters.Add(mDefaultTabCssOn)
            Dim mDefaultItemCssOff As New SqlParameter("@DefaultItemCssOff", System.Data.SqlDbType.NVarChar, 50)
            mDefaultItemCssOff.Value = DefaultItemCssOff
            mCommand.Parameters.Add(mDefaultItemCssOff)
            Dim mDefaultItemCssOn As New SqlParameter("@DefaultItemCssOn", System.Data.SqlDbType.NVarChar, 50)
            mDefaultItemCssOn.Value = DefaultItemCssOn
            mCommand.Parameters.Add(mDefaultItemCssOn)
            ' IconPosition and ScrollMode are the last two parameters, both plain integers
            ' forwarded unchanged.
            Dim mIconPosition As New SqlParameter("@IconPosition", System.Data.SqlDbType.Int, 4)
            mIconPosition.Value = IconPosition
            mCommand.Parameters.Add(mIconPosition)
            Dim mScrollMode As New SqlParameter("@ScrollMode", System.Data.SqlDbType.Int, 4)
            mScrollMode.Value = ScrollMode
            mCommand.Parameters.Add(mScrollMode)
            ' The connection is opened only after the command is fully built, so the time it is
            ' held open is limited to the execution itself.
            mConnect.Open()
            ' Runs the procedure through the inherited helper. The output parameter is filled only
            ' once execution completes, so reading it must stay after this call.
            ExecuteNonQueryAndClose(mCommand)
            ' Reads the identifier the procedure assigned. If the procedure leaves @IDTabList
            ' unset, Value is DBNull and CInt throws, which sends control to the Catch block and
            ' produces a return value of 0.
            mReturn = CInt(mReturnParam.Value)
        Catch ex As Exception
            ' ThrowErrors decides how a failure is surfaced. When it is set, the exception goes to
            ' RaiseError together with this instance. Otherwise it is only published.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ' Publishing records the exception through the Exception Management Application
                ' Block and lets execution continue, so the method still returns normally.
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' On either failure path the result is forced to 0, in case the failure happened after
            ' mReturn had been assigned.
            mReturn = 0
        End Try
        ' The single exit point returns the new identifier on success, or 0 from the Catch block.
        Return mReturn
    End Function
#End Region

End Class
End Namespace
