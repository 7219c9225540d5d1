Imports System.Data.SqlClient
Imports beldaVan.Core.Utility
Imports beldaVan.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.Practices.EnterpriseLibrary.Caching
Imports Microsoft.Practices.EnterpriseLibrary.Caching.Expirations
Imports BrivaVan.Data
Imports Microsoft.Practices.EnterpriseLibrary.Caching.BackingStores
Imports System.Security.Cryptography

Namespace Data

Partial Public Class TabsDB
Inherits beldaVan.Data.Base

#Region "TabList Maintenance"
    Public Function UpdateTabList(ByVal IDTabList As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal BackgroundColor As String, ByVal BackgroundImage As String, ByVal ButtonColor As String, ByVal ButtonInnerHighlightColor As String, ByVal ButtonInnerShadowColor As String, ByVal ButtonOuterHighlightColor As String, ByVal ButtonOuterShadowColor As String, ByVal ClearPixelImage As String, ByVal IconHeight As Integer, ByVal IconWidth As Integer, ByVal ItemSpacing As Integer, ByVal LoadingText As String, ByVal InnerHighlightColor As String, ByVal InnerShadowColor As String, ByVal OuterHighlightColor As String, ByVal OuterShadowColor As String, ByVal ScrollDownActiveImage As String, ByVal ScrollDownDisabledImage As String, ByVal ScrollDownEnabledImage As String, ByVal ScrollUpActiveImage As String, ByVal ScrollUpDisabledImage As String, ByVal ScrollUpEnabledImage As String, ByVal AutoSizeToFrame As Boolean, ByVal BorderSize As Integer, ByVal ButtonBorderSize As Integer, ByVal ButtonHeight As Integer, ByVal PanelHeight As String, ByVal PanelTop As Integer, ByVal PanelWidth As String, ByVal ButtonFontAlign As Integer, ByVal ButtonFontColor As String, ByVal ButtonFontFamily As String, ByVal ButtonFontSize As String, ByVal ButtonFontWeight As String, ByVal ButtonFontPadLeft As Integer, ByVal ButtonFontStyle As String, ByVal ButtonFontPadRight As Integer, ByVal ItemFontAlign As Integer, ByVal ItemFontColor As String, ByVal ItemFontFamily As String, ByVal ItemFontSize As String, ByVal ItemFontWeight As String, ByVal ItemFontPadLeft As Integer, ByVal ItemFontStyle As String, ByVal ItemFontPadRight As Integer, ByVal HoverFontAlign As Integer, ByVal HoverFontColor As String, ByVal HoverFontFamily As String, ByVal HoverFontSize As String, ByVal HoverFontWeight As String, ByVal HoverFontPadLeft As Integer, ByVal HoverFontStyle As String, ByVal HoverFontPadRight As Integer, ByVal ZIndex As Integer, ByVal DividerHeight As Integer, ByVal DividerColor As String, ByVal Effect As Integer, ByVal ExpandMode As Integer, ByVal ButtonBackgroundImage As String, ByVal SelectButtonBackgroundImage As String, ByVal FollowYScroll As Boolean, ByVal GenPrefix As String, ByVal SectionHeight As Integer, ByVal BHoverFontAlign As Integer, ByVal BHoverFontColor As String, ByVal BHoverFontFamily As String, ByVal BHoverFontSize As String, ByVal BHoverFontWeight As String, ByVal BHoverFontPadLeft As Integer, ByVal BHoverFontStyle As String, ByVal BHoverFontPadRight As Integer, ByVal IsEdit As Integer, ByVal BorderColor As String, ByVal CssClass As String, ByVal DefaultTabCssOff As String, ByVal DefaultTabCssOn As String, ByVal DefaultItemCssOff As String, ByVal DefaultItemCssOn As String, ByVal IconPosition As Integer, ByVal ScrollMode As Integer) As Boolean
        Dim retVal As Boolean = True
        Try
            ' Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_UpdateTabList", myConnection)

            ' Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameterIDTabList As New SqlParameter("@IDTabList", SqlDbType.Int, 4)
            parameterIDTabList.Value = IDTabList
            myCommand.Parameters.Add(parameterIDTabList)

            Dim parameterCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            parameterCreatedByUsersID.Value = CreatedByUsersID
            myCommand.Parameters.Add(parameterCreatedByUsersID)

            Dim parameterCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            parameterCreatedDate.Value = CreatedDate
            myCommand.Parameters.Add(parameterCreatedDate)

            Dim parameterTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            parameterTitle.Value = Title
            myCommand.Parameters.Add(parameterTitle)

            Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            parameterPortalID.Value = PortalID
            myCommand.Parameters.Add(parameterPortalID)

            Dim parameterBackgroundColor As New SqlParameter("@BackgroundColor", SqlDbType.NVarChar, 6)
            parameterBackgroundColor.Value = BackgroundColor
            myCommand.Parameters.Add(parameterBackgroundColor)

            Dim parameterBackgroundImage As New SqlParameter("@BackgroundImage", SqlDbType.NVarChar, 250)
            parameterBackgroundImage.Value = BackgroundImage
            myCommand.Parameters.Add(parameterBackgroundImage)

            Dim parameterButtonColor As New SqlParameter("@ButtonColor", SqlDbType.NVarChar, 6)
            parameterButtonColor.Value = ButtonColor
            myCommand.Parameters.Add(parameterButtonColor)

            Dim parameterButtonInnerHighlightColor As New SqlParameter("@ButtonInnerHighlightColor", SqlDbType.NVarChar, 6)
            parameterButtonInnerHighlightColor.Value = ButtonInnerHighlightColor
            myCommand.Parameters.Add(parameterButtonInnerHighlightColor)

            Dim parameterButtonInnerShadowColor As New SqlParameter("@ButtonInnerShadowColor", SqlDbType.NVarChar, 6)
            parameterButtonInnerShadowColor.Value = ButtonInnerShadowColor
            myCommand.Parameters.Add(parameterButtonInnerShadowColor)

            Dim parameterButtonOuterHighlightColor As New SqlParameter("@ButtonOuterHighlightColor", SqlDbType.NVarChar, 6)
            parameterButtonOuterHighlightColor.Value = ButtonOuterHighlightColor
            myCommand.Parameters.Add(parameterButtonOuterHighlightColor)

            Dim parameterButtonOuterShadowColor As New SqlParameter("@ButtonOuterShadowColor", SqlDbType.NVarChar, 6)
            parameterButtonOuterShadowColor.Value = ButtonOuterShadowColor
            myCommand.Parameters.Add(parameterButtonOuterShadowColor)

            Dim parameterClearPixelImage As New SqlParameter("@ClearPixelImage", SqlDbType.NVarChar, 250)
            parameterClearPixelImage.Value = ClearPixelImage
            myCommand.Parameters.Add(parameterClearPixelImage)

            Dim parameterIconHeight As New SqlParameter("@IconHeight", SqlDbType.Int, 4)
            parameterIconHeight.Value = IconHeight
            myCommand.Parameters.Add(parameterIconHeight)

            Dim parameterIconWidth As New SqlParameter("@IconWidth", SqlDbType.Int, 4)
            parameterIconWidth.Value = IconWidth
            myCommand.Parameters.Add(parameterIconWidth)

            Dim parameterItemSpacing As New SqlParameter("@ItemSpacing", SqlDbType.Int, 4)
            parameterItemSpacing.Value = ItemSpacing
            myCommand.Parameters.Add(parameterItemSpacing)

            Dim parameterLoadingText As New SqlParameter("@LoadingText", SqlDbType.NVarChar, 25)
            parameterLoadingText.Value = LoadingText
            myCommand.Parameters.Add(parameterLoadingText)

            Dim parameterInnerHighlightColor As New SqlParameter("@InnerHighlightColor", SqlDbType.NVarChar, 6)
            parameterInnerHighlightColor.Value = InnerHighlightColor
            myCommand.Parameters.Add(parameterInnerHighlightColor)

            Dim parameterInnerShadowColor As New SqlParameter("@InnerShadowColor", SqlDbType.NVarChar, 6)
            parameterInnerShadowColor.Value = InnerShadowColor
            myCommand.Parameters.Add(parameterInnerShadowColor)

            Dim parameterOuterHighlightColor As New SqlParameter("@OuterHighlightColor", SqlDbType.NVarChar, 6)
            parameterOuterHighlightColor.Value = OuterHighlightColor
            myCommand.Parameters.Add(parameterOuterHighlightColor)

            Dim parameterOuterShadowColor As New SqlParameter("@OuterShadowColor", SqlDbType.NVarChar, 6)
            parameterOuterShadowColor.Value = OuterShadowColor
            myCommand.Parameters.Add(parameterOuterShadowColor)

            Dim parameterScrollDownActiveImage As New SqlParameter("@ScrollDownActiveImage", SqlDbType.NVarChar, 250)
            parameterScrollDownActiveImage.Value = ScrollDownActiveImage
            myCommand.Parameters.Add(parameterScrollDownActiveImage)

            Dim parameterScrollDownDisabledImage As New SqlParameter("@ScrollDownDisabledImage", SqlDbType.NVarChar, 250)
            parameterScrollDownDisabledImage.Value = ScrollDownDisabledImage
            myCommand.Parameters.Add(parameterScrollDownDisabledImage)

            Dim parameterScrollDownEnabledImage As New SqlParameter("@ScrollDownEnabledImage", SqlDbType.NVarChar, 250)
            parameterScrollDownEnabledImage.Value = ScrollDownEnabledImage
            myCommand.Parameters.Add(parameterScrollDownEnabledImage)

            Dim parameterScrollUpActiveImage As New SqlParameter("@ScrollUpActiveImage", SqlDbType.NVarChar, 250)
            parameterScrollUpActiveImage.Value = ScrollUpActiveImage
            myCommand.Parameters.Add(parameterScrollUpActiveImage)

            Dim parameterScrollUpDisabledImage As New SqlParameter("@ScrollUpDisabledImage", SqlDbType.NVarChar, 250)
            parameterScrollUpDisabledImage.Value = ScrollUpDisabledImage
            myCommand.Parameters.Add(parameterScrollUpDisabledImage)

            Dim parameterScrollUpEnabledImage As New SqlParameter("@ScrollUpEnabledImage", SqlDbType.NVarChar, 250)
            parameterScrollUpEnabledImage.Value = ScrollUpEnabledImage
            myCommand.Parameters.Add(parameterScrollUpEnabledImage)

            Dim parameterAutoSizeToFrame As New SqlParameter("@AutoSizeToFrame", SqlDbType.Bit, 1)
            parameterAutoSizeToFrame.Value = Math.Abs(CInt(AutoSizeToFrame))
            myCommand.Parameters.Add(parameterAutoSizeToFrame)

            Dim parameterBorderSize As New SqlParameter("@BorderSize", SqlDbType.Int, 4)
            parameterBorderSize.Value = BorderSize
            myCommand.Parameters.Add(parameterBorderSize)

            Dim parameterButtonBorderSize As New SqlParameter("@ButtonBorderSize", SqlDbType.Int, 4)
            parameterButtonBorderSize.Value = ButtonBorderSize
            myCommand.Parameters.Add(parameterButtonBorderSize)

            Dim parameterButtonHeight As New SqlParameter("@ButtonHeight", SqlDbType.Int, 4)
            parameterButtonHeight.Value = ButtonHeight
            myCommand.Parameters.Add(parameterButtonHeight)

            Dim parameterPanelHeight As New SqlParameter("@PanelHeight", SqlDbType.NVarChar, 4)
            parameterPanelHeight.Value = PanelHeight
            myCommand.Parameters.Add(parameterPanelHeight)

            Dim parameterPanelTop As New SqlParameter("@PanelTop", SqlDbType.Int, 4)
            parameterPanelTop.Value = PanelTop
            myCommand.Parameters.Add(parameterPanelTop)

            Dim parameterPanelWidth As New SqlParameter("@PanelWidth", SqlDbType.NVarChar, 4)
            parameterPanelWidth.Value = PanelWidth
            myCommand.Parameters.Add(parameterPanelWidth)

            Dim parameterButtonFontAlign As New SqlParameter("@ButtonFontAlign", SqlDbType.Int, 4)
            parameterButtonFontAlign.Value = ButtonFontAlign
            myCommand.Parameters.Add(parameterButtonFontAlign)

            Dim parameterButtonFontColor As New SqlParameter("@ButtonFontColor", SqlDbType.NVarChar, 6)
            parameterButtonFontColor.Value = ButtonFontColor
            myCommand.Parameters.Add(parameterButtonFontColor)

            Dim parameterButtonFontFamily As New SqlParameter("@ButtonFontFamily", SqlDbType.NVarChar, 50)
            parameterButtonFontFamily.Value = ButtonFontFamily
            myCommand.Parameters.Add(parameterButtonFontFamily)

            Dim parameterButtonFontSize As New SqlParameter("@ButtonFontSize", SqlDbType.NVarChar, 10)
            parameterButtonFontSize.Value = ButtonFontSize
            myCommand.Parameters.Add(parameterButtonFontSize)

            Dim parameterButtonFontWeight As New SqlParameter("@ButtonFontWeight", SqlDbType.NVarChar, 10)
            parameterButtonFontWeight.Value = ButtonFontWeight
            myCommand.Parameters.Add(parameterButtonFontWeight)

            Dim parameterButtonFontPadLeft As New SqlParameter("@ButtonFontPadLeft", SqlDbType.Int, 4)
            parameterButtonFontPadLeft.Value = ButtonFontPadLeft
            myCommand.Parameters.Add(parameterButtonFontPadLeft)

            Dim parameterButtonFontStyle As New SqlParameter("@ButtonFontStyle", SqlDbType.NVarChar, 50)
            parameterButtonFontStyle.Value = ButtonFontStyle
            myCommand.Parameters.Add(parameterButtonFontStyle)

            Dim parameterButtonFontPadRight As New SqlParameter("@ButtonFontPadRight", SqlDbType.Int, 4)
            parameterButtonFontPadRight.Value = ButtonFontPadRight
            myCommand.Parameters.Add(parameterButtonFontPadRight)

            Dim parameterItemFontAlign As New SqlParameter("@ItemFontAlign", SqlDbType.Int, 4)
            parameterItemFontAlign.Value = ItemFontAlign
            myCommand.Parameters.Add(parameterItemFontAlign)

            Dim parameterItemFontColor As New SqlParameter("@ItemFontColor", SqlDbType.NVarChar, 6)
            parameterItemFontColor.Value = ItemFontColor
            myCommand.Parameters.Add(parameterItemFontColor)

            Dim parameterItemFontFamily As New SqlParameter("@ItemFontFamily", SqlDbType.NVarChar, 50)
            parameterItemFontFamily.Value = ItemFontFamily
            myCommand.Parameters.Add(parameterItemFontFamily)

            Dim parameterItemFontSize As New SqlParameter("@ItemFontSize", SqlDbType.NVarChar, 10)
            parameterItemFontSize.Value = ItemFontSize
            myCommand.Parameters.Add(parameterItemFontSize)

            Dim parameterItemFontWeight As New SqlParameter("@ItemFontWeight", SqlDbType.NVarChar, 10)
            parameterItemFontWeight.Value = ItemFontWeight
            myCommand.Parameters.Add(parameterItemFontWeight)

            Dim parameterItemFontPadLeft As New SqlParameter("@ItemFontPadLeft", SqlDbType.Int, 4)
            parameterItemFontPadLeft.Value = ItemFontPadLeft
            myCommand.Parameters.Add(parameterItemFontPadLeft)

            Dim parameterItemFontStyle As New SqlParameter("@ItemFontStyle", SqlDbType.NVarChar, 50)
            parameterItemFontStyle.Value = ItemFontStyle
            myCommand.Parameters.Add(parameterItemFontStyle)

            Dim parameterItemFontPadRight As New SqlParameter("@ItemFontPadRight", SqlDbType.Int, 4)
            parameterItemFontPadRight.Value = ItemFontPadRight
            myCommand.Parameters.Add(parameterItemFontPadRight)

            Dim parameterHoverFontAlign As New SqlParameter("@HoverFontAlign", SqlDbType.Int, 4)
            parameterHoverFontAlign.Value = HoverFontAlign
            myCommand.Parameters.Add(parameterHoverFontAlign)

            Dim parameterHoverFontColor As New SqlParameter("@HoverFontColor", SqlDbType.NVarChar, 6)
            parameterHoverFontColor.Value = HoverFontColor
            myCommand.Parameters.Add(parameterHoverFontColor)

            Dim parameterHoverFontFamily As New SqlParameter("@HoverFontFamily", SqlDbType.NVarChar, 50)
            parameterHoverFontFamily.Value = HoverFontFamily
            myCommand.Parameters.Add(parameterHoverFontFamily)

            Dim parameterHoverFontSize As New SqlParameter("@HoverFontSize", SqlDbType.NVarChar, 10)
            parameterHoverFontSize.Value = HoverFontSize
            myCommand.Parameters.Add(parameterHoverFontSize)

            Dim parameterHoverFontWeight As New SqlParameter("@HoverFontWeight", SqlDbType.NVarChar, 10)
            parameterHoverFontWeight.Value = HoverFontWeight
            myCommand.Parameters.Add(parameterHoverFontWeight)

            Dim parameterHoverFontPadLeft As New SqlParameter("@HoverFontPadLeft", SqlDbType.Int, 4)
            parameterHoverFontPadLeft.Value = HoverFontPadLeft
            myCommand.Parameters.Add(parameterHoverFontPadLeft)

            Dim parameterHoverFontStyle As New SqlParameter("@HoverFontStyle", SqlDbType.NVarChar, 50)
            parameterHoverFontStyle.Value = HoverFontStyle
            myCommand.Parameters.Add(parameterHoverFontStyle)

            Dim parameterHoverFontPadRight As New SqlParameter("@HoverFontPadRight", SqlDbType.Int, 4)
            parameterHoverFontPadRight.Value = HoverFontPadRight
            myCommand.Parameters.Add(parameterHoverFontPadRight)

            Dim parameterZIndex As New SqlParameter("@ZIndex", SqlDbType.Int, 4)
            parameterZIndex.Value = ZIndex
            myCommand.Parameters.Add(parameterZIndex)

            Dim parameterDividerHeight As New SqlParameter("@DividerHeight", SqlDbType.Int, 4)
            parameterDividerHeight.Value = DividerHeight
            myCommand.Parameters.Add(parameterDividerHeight)

            Dim parameterDividerColor As New SqlParameter("@DividerColor", SqlDbType.NVarChar, 6)
            parameterDividerColor.Value = DividerColor
            myCommand.Parameters.Add(parameterDividerColor)

            Dim parameterEffect As New SqlParameter("@Effect", SqlDbType.Int, 4)
            parameterEffect.Value = Effect
            myCommand.Parameters.Add(parameterEffect)

            Dim parameterExpandMode As New SqlParameter("@ExpandMode", SqlDbType.Int, 4)
            parameterExpandMode.Value = ExpandMode
            myCommand.Parameters.Add(parameterExpandMode)

            Dim parameterButtonBackgroundImage As New SqlParameter("@ButtonBackgroundImage", SqlDbType.NVarChar, 250)
            parameterButtonBackgroundImage.Value = ButtonBackgroundImage
            myCommand.Parameters.Add(parameterButtonBackgroundImage)

            Dim parameterSelectButtonBackgroundImage As New SqlParameter("@SelectButtonBackgroundImage", SqlDbType.NVarChar, 250)
            parameterSelectButtonBackgroundImage.Value = SelectButtonBackgroundImage
            myCommand.Parameters.Add(parameterSelectButtonBackgroundImage)

            Dim parameterFollowYScroll As New SqlParameter("@FollowYScroll", SqlDbType.Bit, 1)
            parameterFollowYScroll.Value = Math.Abs(CInt(FollowYScroll))
            myCommand.Parameters.Add(parameterFollowYScroll)

            Dim parameterGenPrefix As New SqlParameter("@GenPrefix", SqlDbType.NVarChar, 4)
            parameterGenPrefix.Value = GenPrefix
            myCommand.Parameters.Add(parameterGenPrefix)

            Dim parameterSectionHeight As New SqlParameter("@SectionHeight", SqlDbType.Int, 4)
            parameterSectionHeight.Value = SectionHeight
            myCommand.Parameters.Add(parameterSectionHeight)

            Dim parameterBHoverFontAlign As New SqlParameter("@BHoverFontAlign", SqlDbType.Int, 4)
            parameterBHoverFontAlign.Value = BHoverFontAlign
            myCommand.Parameters.Add(parameterBHoverFontAlign)

            Dim parameterBHoverFontColor As New SqlParameter("@BHoverFontColor", SqlDbType.NVarChar, 6)
            parameterBHoverFontColor.Value = BHoverFontColor
            myCommand.Parameters.Add(parameterBHoverFontColor)

            Dim parameterBHoverFontFamily As New SqlParameter("@BHoverFontFamily", SqlDbType.NVarChar, 50)
            parameterBHoverFontFamily.Value = BHoverFontFamily
            myCommand.Parameters.Add(parameterBHoverFontFamily)

            Dim parameterBHoverFontSize As New SqlParameter("@BHoverFontSize", SqlDbType.NVarChar, 10)
            parameterBHoverFontSize.Value = BHoverFontSize
            myCommand.Parameters.Add(parameterBHoverFontSize)

            Dim parameterBHoverFontWeight As New SqlParameter("@BHoverFontWeight", SqlDbType.NVarChar, 10)
            parameterBHoverFontWeight.Value = BHoverFontWeight
            myCommand.Parameters.Add(parameterBHoverFontWeight)

            Dim parameterBHoverFontPadLeft As New SqlParameter("@BHoverFontPadLeft", SqlDbType.Int, 4)
            parameterBHoverFontPadLeft.Value = BHoverFontPadLeft
            myCommand.Parameters.Add(parameterBHoverFontPadLeft)

            Dim parameterBHoverFontStyle As New SqlParameter("@BHoverFontStyle", SqlDbType.NVarChar, 50)
            parameterBHoverFontStyle.Value = BHoverFontStyle
            myCommand.Parameters.Add(parameterBHoverFontStyle)

            Dim parameterBHoverFontPadRight As New SqlParameter("@BHoverFontPadRight", SqlDbType.Int, 4)
            parameterBHoverFontPadRight.Value = BHoverFontPadRight
            myCommand.Parameters.Add(parameterBHoverFontPadRight)

            Dim parameterIsEdit As New SqlParameter("@IsEdit", SqlDbType.Int, 4)
            parameterIsEdit.Value = IsEdit
            myCommand.Parameters.Add(parameterIsEdit)

            Dim parameterBorderColor As New SqlParameter("@BorderColor", SqlDbType.NVarChar, 6)
            parameterBorderColor.Value = BorderColor
            myCommand.Parameters.Add(parameterBorderColor)

            Dim parameterCssClass As New SqlParameter("@CssClass", SqlDbType.NVarChar, 50)
            parameterCssClass.Value = CssClass
            myCommand.Parameters.Add(parameterCssClass)

            Dim parameterDefaultTabCssOff As New SqlParameter("@DefaultTabCssOff", SqlDbType.NVarChar, 50)
            parameterDefaultTabCssOff.Value = DefaultTabCssOff
            myCommand.Parameters.Add(parameterDefaultTabCssOff)

            Dim parameterDefaultTabCssOn As New SqlParameter("@DefaultTabCssOn", SqlDbType.NVarChar, 50)
            parameterDefaultTabCssOn.Value = DefaultTabCssOn
            myCommand.Parameters.Add(parameterDefaultTabCssOn)

            Dim parameterDefaultItemCssOff As New SqlParameter("@DefaultItemCssOff", SqlDbType.NVarChar, 50)
            parameterDefaultItemCssOff.Value = DefaultItemCssOff
            myCommand.Parameters.Add(parameterDefaultItemCssOff)

            Dim parameterDefaultItemCssOn As New SqlParameter("@DefaultItemCssOn", SqlDbType.NVarChar, 50)
            parameterDefaultItemCssOn.Value = DefaultItemCssOn
            myCommand.Parameters.Add(parameterDefaultItemCssOn)

            Dim parameterIconPosition As New SqlParameter("@IconPosition", SqlDbType.Int, 4)
            parameterIconPosition.Value = IconPosition
            myCommand.Parameters.Add(parameterIconPosition)

            Dim parameterScrollMode As New SqlParameter("@ScrollMode", SqlDbType.Int, 4)
            parameterScrollMode.Value = ScrollMode
            myCommand.Parameters.Add(parameterScrollMode)

            ' Execute the Command
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

            retVal = False
        End Try

        Return retVal

    End Function



    Public Function UpdateTabListPortalID(ByVal IDTabList As Integer, ByVal PortalID As Integer) As Boolean
        Dim retVal As Boolean = True
        Try
            ' Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_UpdateTabListPortalID", myConnection)

            ' Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameterIDTabList As New SqlParameter("@IDTabList", SqlDbType.Int, 4)
            parameterIDTabList.Value = IDTabList
            myCommand.Parameters.Add(parameterIDTabList)

            Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            parameterPortalID.Value = PortalID
            myCommand.Parameters.Add(parameterPortalID)

            ' Execute the Command
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

            retVal = False
        End Try

        Return retVal

    End Function


    Public Function CopyTabList(ByVal IDTabList As Integer) As Integer
        Dim retVal As Integer
        Try
            ' Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_CopyTabList", myConnection)

            ' Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure
            ' Add Parameters to SPROC
            Dim parameterIDTabList As New SqlParameter("@IDTabList", SqlDbType.Int, 4)
            parameterIDTabList.Value = IDTabList
            myCommand.Parameters.Add(parameterIDTabList)

            Dim parameterNew_IDTabList As New SqlParameter("@New_IDTabList", SqlDbType.Int, 4)
            parameterNew_IDTabList.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterNew_IDTabList)

            ' Execute the Command
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            retVal = CInt(parameterNew_IDTabList.Value)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

            retVal = 0
        End Try

        Return retVal

    End Function


    Public Function GetTabListSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
        Try
            ' Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_GetTabList", myConnection)

            ' Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure

            ' Add Parameters to SPROC
            Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            parameterPortalID.Value = PortalID
            myCommand.Parameters.Add(parameterPortalID)

            ' Execute the command
            myConnection.Open()


            ' Return to caller
            Return ExecuteReaderOrClose(myCommand)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

            Return Nothing
        End Try


    End Function


    Public Function GetTabListDS(Optional ByVal PortalID As Integer = -1) As DataSet
        Try
            ' Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(mConnection)
            Dim myDataAdapter As New SqlDataAdapter("lgk_GetTabList", myConnection)

            ' Mark the Command as a SPROC
            myDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure

            ' Add Parameters to SPROC
            Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            parameterPortalID.Value = PortalID
            myDataAdapter.SelectCommand.Parameters.Add(parameterPortalID)

            ' Create and Fill the DataSet
            Dim myDataSet As New DataSet()
            myDataAdapter.Fill(myDataSet)

            ' Close the Connection
            myConnection.Close()

            ' Return to caller
            Return myDataSet

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

            'Return a DataSet with one blank table on error
            Dim ds As New DataSet()
            ds.Tables.Add(New DataTable("blank"))
            Return ds
        End Try

    End Function


    Public Function GetSingleTabList(ByVal IDTabList As Integer) As SqlDataReader
        Try
            ' Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_GetSingleTabList", myConnection)

            ' Mark the Command as a SPROC
            myCommand.CommandType = CommandType.StoredProcedure

            ' Add Parameters to SPROC
            Dim parameterIDTabList As New SqlParameter("@IDTabList", SqlDbType.Int, 4)
            parameterIDTabList.Value = IDTabList
            myCommand.Parameters.Add(parameterIDTabList)

            ' Execute the command
            myConnection.Open()

            ' Return to caller
            Return ExecuteReaderOrClose(myCommand)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

            Return Nothing
        End Try

    End Function


    Public Overloads Function GetAllTabs(ByVal NumberofRecs As Integer, Optional ByVal [Partial] As String = "", Optional ByVal PortalID As Integer = -1) As DataSet
        'This function is used to generate list of Existing values for the DBTable Control
        Dim myConnection As New SqlConnection(mConnection)
        Dim myDataAdapter As New SqlDataAdapter("SQLPassThrough", myConnection)

        ' Mark the Command as a SPROC
        myDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure

        ' Add Parameters to SPROC
        Dim parameterQuery As New SqlParameter("@Query", SqlDbType.NText)
        If PortalID = -1 Then
            If [Partial].Length = 0 Then
                parameterQuery.Value = "SELECT TOP " & NumberofRecs & " TabName AS DbComboText, IDTab AS DbComboValue FROM Tab ORDER BY TabName"
            Else
                parameterQuery.Value = "SELECT TOP " & NumberofRecs & " TabName AS DbComboText, IDTab AS DbComboValue FROM Tab WHERE TabName LIKE N'" & [Partial].Replace("'", "''") & "%' ORDER BY TabName"
            End If

        Else
            If [Partial].Length = 0 Then
                parameterQuery.Value = "SELECT TOP " & NumberofRecs & " TabName AS DbComboText, IDTab AS DbComboValue FROM Tab WHERE (PortalID = " & PortalID & " OR PortalID = -1) ORDER BY TabName"
            Else
                parameterQuery.Value = "SELECT TOP " & NumberofRecs & " TabName AS DbComboText, IDTab AS DbComboValue FROM Tab WHERE (PortalID = " & PortalID & " OR PortalID = -1) AND TabName LIKE N'" & [Partial].Replace("'", "''") & "%' ORDER BY TabName"
            End If

        End If

        myDataAdapter.SelectCommand.Parameters.Add(parameterQuery)

        ' Create and Fill the DataSet
        Dim myDataSet As New DataSet()
        myDataAdapter.Fill(myDataSet)
        myConnection.Close()
        Return myDataSet
    End Function


#End Region

End Class
End Namespace
