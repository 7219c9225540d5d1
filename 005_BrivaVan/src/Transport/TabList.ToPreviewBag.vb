Option Strict On
Option Explicit On 

Imports System
Imports System.Xml.Serialization
Imports beldaVan.Core.Support

Namespace Transport

    Partial Public Class TabList
        Inherits beldaVan.Transport.Base
        Implements IConvertible


#Region "Interface"

#Region "Functions and Subs"

        ''' <summary>
        ''' Builds a preview bag from one stored menu row, copying each column into the property of
        ''' the same name. The data set is only read, never reassigned. DefaultProperty and
        ''' DisplayProperty reach only CreatePreviewBag, so they have no effect when the data set is
        ''' Nothing. Returns Nothing on a handled failure.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsTabList As System.Data.DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Dim drvRow As System.Data.DataRowView

            Dim pbReturn As PropertyBag

            ' An absent data set gets a plain property bag without the preview defaults. This path
            ' is outside the Try, so any error from it reaches the caller whatever ThrowErrors
            ' says.
            If dsTabList Is Nothing Then Return CreatePropertyBag(pbReturn, Nothing, Nothing)

            Dim blnContinue As Boolean = True

            Try

                ' The row copy below works through pbReturn.Properties, so the bag has to be ready
                ' by this point. When this call yields Nothing, the method returns Nothing at once
                ' and nothing is logged or raised.
                If CreatePreviewBag(pbReturn, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                ' A new DataView shows only current rows in table order. Deleted rows are skipped,
                ' so RowIndex counts live rows only. For example, with rows 0 and 1 deleted,
                ' RowIndex 0 is the third stored row. A bad TableIndex throws and is handled by
                ' the Catch.
                Dim dvTabList As System.Data.DataView = New System.Data.DataView(dsTabList.Tables(TableIndex))
                ' A RowIndex past the end is not an error; the preview bag comes back without any
                ' stored values. A negative RowIndex passes this test, then throws at the indexer
                ' and is handled by the Catch.
                If dvTabList.Count > RowIndex Then
                    drvRow = dvTabList(RowIndex)
                    ' Each key must match its column name exactly. A column missing from the table
                    ' makes the DataRowView indexer throw, and the Catch then discards the whole
                    ' bag, not just that one property. Database nulls arrive here as DBNull.Value,
                    ' not Nothing.
                    pbReturn.Properties.Blubber("IDTabList").InitializeValues(drvRow("IDTabList"))
                    pbReturn.Properties.Blubber("CreatedByUsersID").InitializeValues(drvRow("CreatedByUsersID"))
                    pbReturn.Properties.Blubber("CreatedDate").InitializeValues(drvRow("CreatedDate"))
                    pbReturn.Properties.Blubber("Title").InitializeValues(drvRow("Title"))
                    pbReturn.Properties.Blubber("PortalID").InitializeValues(drvRow("PortalID"))
                    pbReturn.Properties.Blubber("BackgroundColor").InitializeValues(drvRow("BackgroundColor"))
                    pbReturn.Properties.Blubber("BackgroundImage").InitializeValues(drvRow("BackgroundImage"))
                    pbReturn.Properties.Blubber("ButtonColor").InitializeValues(drvRow("ButtonColor"))
                    pbReturn.Properties.Blubber("ButtonInnerHighlightColor").InitializeValues(drvRow("ButtonInnerHighlightColor"))
                    pbReturn.Properties.Blubber("ButtonInnerShadowColor").InitializeValues(drvRow("ButtonInnerShadowColor"))
                    pbReturn.Properties.Blubber("ButtonOuterHighlightColor").InitializeValues(drvRow("ButtonOuterHighlightColor"))
                    pbReturn.Properties.Blubber("ButtonOuterShadowColor").InitializeValues(drvRow("ButtonOuterShadowColor"))
                    pbReturn.Properties.Blubber("ClearPixelImage").InitializeValues(drvRow("ClearPixelImage"))
                    pbReturn.Properties.Blubber("IconHeight").InitializeValues(drvRow("IconHeight"))
                    pbReturn.Properties.Blubber("IconWidth").InitializeValues(drvRow("IconWidth"))
                    pbReturn.Properties.Blubber("ItemSpacing").InitializeValues(drvRow("ItemSpacing"))
                    pbReturn.Properties.Blubber("LoadingText").InitializeValues(drvRow("LoadingText"))
                    pbReturn.Properties.Blubber("InnerHighlightColor").InitializeValues(drvRow("InnerHighlightColor"))
                    pbReturn.Properties.Blubber("InnerShadowColor").InitializeValues(drvRow("InnerShadowColor"))
                    pbReturn.Properties.Blubber("OuterHighlightColor").InitializeValues(drvRow("OuterHighlightColor"))
                    pbReturn.Properties.Blubber("OuterShadowColor").InitializeValues(drvRow("OuterShadowColor"))
                    pbReturn.Properties.Blubber("ScrollDownActiveImage").InitializeValues(drvRow("ScrollDownActiveImage"))
                    pbReturn.Properties.Blubber("ScrollDownDisabledImage").InitializeValues(drvRow("ScrollDownDisabledImage"))
                    pbReturn.Properties.Blubber("ScrollDownEnabledImage").InitializeValues(drvRow("ScrollDownEnabledImage"))
                    pbReturn.Properties.Blubber("ScrollUpActiveImage").InitializeValues(drvRow("ScrollUpActiveImage"))
                    pbReturn.Properties.Blubber("ScrollUpDisabledImage").InitializeValues(drvRow("ScrollUpDisabledImage"))
                    pbReturn.Properties.Blubber("ScrollUpEnabledImage").InitializeValues(drvRow("ScrollUpEnabledImage"))
                    pbReturn.Properties.Blubber("AutoSizeToFrame").InitializeValues(drvRow("AutoSizeToFrame"))
                    pbReturn.Properties.Blubber("BorderSize").InitializeValues(drvRow("BorderSize"))
                    pbReturn.Properties.Blubber("ButtonBorderSize").InitializeValues(drvRow("ButtonBorderSize"))
                    pbReturn.Properties.Blubber("ButtonHeight").InitializeValues(drvRow("ButtonHeight"))
                    pbReturn.Properties.Blubber("PanelHeight").InitializeValues(drvRow("PanelHeight"))
                    pbReturn.Properties.Blubber("PanelTop").InitializeValues(drvRow("PanelTop"))
                    pbReturn.Properties.Blubber("PanelWidth").InitializeValues(drvRow("PanelWidth"))
                    pbReturn.Properties.Blubber("ButtonFontAlign").InitializeValues(drvRow("ButtonFontAlign"))
                    pbReturn.Properties.Blubber("ButtonFontColor").InitializeValues(drvRow("ButtonFontColor"))
                    pbReturn.Properties.Blubber("ButtonFontFamily").InitializeValues(drvRow("ButtonFontFamily"))
                    pbReturn.Properties.Blubber("ButtonFontSize").InitializeValues(drvRow("ButtonFontSize"))
                    pbReturn.Properties.Blubber("ButtonFontWeight").InitializeValues(drvRow("ButtonFontWeight"))
                    pbReturn.Properties.Blubber("ButtonFontPadLeft").InitializeValues(drvRow("ButtonFontPadLeft"))
                    pbReturn.Properties.Blubber("ButtonFontStyle").InitializeValues(drvRow("ButtonFontStyle"))
                    pbReturn.Properties.Blubber("ButtonFontPadRight").InitializeValues(drvRow("ButtonFontPadRight"))
                    pbReturn.Properties.Blubber("ItemFontAlign").InitializeValues(drvRow("ItemFontAlign"))
                    pbReturn.Properties.Blubber("ItemFontColor").InitializeValues(drvRow("ItemFontColor"))
                    pbReturn.Properties.Blubber("ItemFontFamily").InitializeValues(drvRow("ItemFontFamily"))
                    pbReturn.Properties.Blubber("ItemFontSize").InitializeValues(drvRow("ItemFontSize"))
                    pbReturn.Properties.Blubber("ItemFontWeight").InitializeValues(drvRow("ItemFontWeight"))
                    pbReturn.Properties.Blubber("ItemFontPadLeft").InitializeValues(drvRow("ItemFontPadLeft"))
                    pbReturn.Properties.Blubber("ItemFontStyle").InitializeValues(drvRow("ItemFontStyle"))
                    pbReturn.Properties.Blubber("ItemFontPadRight").InitializeValues(drvRow("ItemFontPadRight"))
                    pbReturn.Properties.Blubber("HoverFontAlign").InitializeValues(drvRow("HoverFontAlign"))
                    pbReturn.Properties.Blubber("HoverFontColor").InitializeValues(drvRow("HoverFontColor"))
                    pbReturn.Properties.Blubber("HoverFontFamily").InitializeValues(drvRow("HoverFontFamily"))
                    pbReturn.Properties.Blubber("HoverFontSize").InitializeValues(drvRow("HoverFontSize"))
                    pbReturn.Properties.Blubber("HoverFontWeight").InitializeValues(drvRow("HoverFontWeight"))
                    pbReturn.Properties.Blubber("HoverFontPadLeft").InitializeValues(drvRow("HoverFontPadLeft"))
                    pbReturn.Properties.Blubber("HoverFontStyle").InitializeValues(drvRow("HoverFontStyle"))
                    pbReturn.Properties.Blubber("HoverFontPadRight").InitializeValues(drvRow("HoverFontPadRight"))
                    pbReturn.Properties.Blubber("ZIndex").InitializeValues(drvRow("ZIndex"))
                    pbReturn.Properties.Blubber("DividerHeight").InitializeValues(drvRow("DividerHeight"))
                    pbReturn.Properties.Blubber("DividerColor").InitializeValues(drvRow("DividerColor"))
                    pbReturn.Properties.Blubber("Effect").InitializeValues(drvRow("Effect"))
                    pbReturn.Properties.Blubber("ExpandMode").InitializeValues(drvRow("ExpandMode"))
                    pbReturn.Properties.Blubber("ButtonBackgroundImage").InitializeValues(drvRow("ButtonBackgroundImage"))
                    pbReturn.Properties.Blubber("SelectButtonBackgroundImage").InitializeValues(drvRow("SelectButtonBackgroundImage"))
                    pbReturn.Properties.Blubber("FollowYScroll").InitializeValues(drvRow("FollowYScroll"))
                    pbReturn.Properties.Blubber("GenPrefix").InitializeValues(drvRow("GenPrefix"))
                    pbReturn.Properties.Blubber("SectionHeight").InitializeValues(drvRow("SectionHeight"))
                    pbReturn.Properties.Blubber("BHoverFontAlign").InitializeValues(drvRow("BHoverFontAlign"))
                    pbReturn.Properties.Blubber("BHoverFontColor").InitializeValues(drvRow("BHoverFontColor"))
                    pbReturn.Properties.Blubber("BHoverFontFamily").InitializeValues(drvRow("BHoverFontFamily"))
                    pbReturn.Properties.Blubber("BHoverFontSize").InitializeValues(drvRow("BHoverFontSize"))
                    pbReturn.Properties.Blubber("BHoverFontWeight").InitializeValues(drvRow("BHoverFontWeight"))
                    pbReturn.Properties.Blubber("BHoverFontPadLeft").InitializeValues(drvRow("BHoverFontPadLeft"))
                    pbReturn.Properties.Blubber("BHoverFontStyle").InitializeValues(drvRow("BHoverFontStyle"))
                    pbReturn.Properties.Blubber("BHoverFontPadRight").InitializeValues(drvRow("BHoverFontPadRight"))
                    pbReturn.Properties.Blubber("IsEdit").InitializeValues(drvRow("IsEdit"))
                    pbReturn.Properties.Blubber("BorderColor").InitializeValues(drvRow("BorderColor"))
                    pbReturn.Properties.Blubber("CssClass").InitializeValues(drvRow("CssClass"))
                    pbReturn.Properties.Blubber("DefaultTabCssOff").InitializeValues(drvRow("DefaultTabCssOff"))
                    pbReturn.Properties.Blubber("DefaultTabCssOn").InitializeValues(drvRow("DefaultTabCssOn"))
                    pbReturn.Properties.Blubber("DefaultItemCssOff").InitializeValues(drvRow("DefaultItemCssOff"))
                    pbReturn.Properties.Blubber("DefaultItemCssOn").InitializeValues(drvRow("DefaultItemCssOn"))
                    pbReturn.Properties.Blubber("IconPosition").InitializeValues(drvRow("IconPosition"))
                    pbReturn.Properties.Blubber("ScrollMode").InitializeValues(drvRow("ScrollMode"))


                End If
            Catch excInit As System.Exception

                ' With ThrowErrors set, the error goes to RaiseError. Otherwise it is published to
                ' the error log and the caller only sees a Nothing result.
                If ThrowErrors Then
                    RaiseError(Me, excInit)
                Else
                    ' Default Error Handling
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(excInit)
                End If

                ' The bag is cleared after any failure, so a half-filled bag is never returned.
                ' This also covers the case where RaiseError returns instead of throwing.
                pbReturn = Nothing

            End Try

            ' This is either the filled bag, the bag with no stored values when the row is
            ' missing, or Nothing after a handled error.
            Return pbReturn

        End Function

#End Region

#End Region

    End Class
End Namespace
