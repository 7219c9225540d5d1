' Copies one row of a DataSet table into a PropertyBag for TabList, setting each bag property from
' the column with the same name. A null DataSet is handed to CreatePropertyBag. Otherwise
' CreatePreviewBag prepares the bag, and the chosen row's values are then written into its named
' properties one by one. Any exception is either raised through RaiseError or published through
' the exception manager, depending on ThrowErrors, and the result is then Nothing.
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
        ''' RowIndex and TableIndex both default to 0, so with no arguments the first row of the
        ''' first table is read. The result can take three forms: a filled bag; the bag from
        ''' CreatePreviewBag left unfilled when the row index is past the end; or Nothing when
        ''' preparation fails or any step throws. A negative RowIndex passes the Count test, because
        ''' Count &gt; -1 is always true, but indexing the view with it throws, so the caller gets
        ''' Nothing.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsTabList As System.Data.DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            Dim drvRow As System.Data.DataRowView

            ' Starts as Nothing and is passed to the bag-creation helpers. The later lines read it
            ' directly, so they depend on CreatePreviewBag having set it.
            Dim pbReturn As PropertyBag

            ' The null case uses CreatePropertyBag rather than CreatePreviewBag and returns its
            ' result straight away, outside the Try. The caller therefore gets whatever that
            ' helper produces, not necessarily Nothing.
            If dsTabList Is Nothing Then Return CreatePropertyBag(pbReturn, Nothing, Nothing)

            Dim blnContinue As Boolean = True

            Try

                ' The True argument and the two optional property names are passed through
                ' unchanged. A Nothing result stops the method before any row is read.
                If CreatePreviewBag(pbReturn, True, DefaultProperty, DisplayProperty) Is Nothing Then Return Nothing

                ' A new DataView with no filter or sort keeps table order but, by default, shows
                ' only current rows, so deleted rows are not counted. For example, with three rows
                ' and one deleted, Count is 2 and RowIndex 2 is out of range. A TableIndex with no
                ' matching table makes Tables throw, and the Catch handles it.
                Dim dvTabList As System.Data.DataView = New System.Data.DataView(dsTabList.Tables(TableIndex))
                ' If RowIndex is at or beyond Count, no values are set and the prepared bag is
                ' returned as it is. For example, with Count 1 and RowIndex 1 the block is
                ' skipped.
                If dvTabList.Count > RowIndex Then
                    drvRow = dvTabList(RowIndex)
                    ' Each line below pairs a bag property with the column of the same name.
                    ' Renaming either side breaks that pairing. A column missing from the table
                    ' makes the DataRowView indexer throw, which ends the copy part-way through
                    ' and leads to a Nothing result. Values are passed as raw Objects, so DBNull
                    ' reaches InitializeValues unchanged.
                    pbReturn.Properties.Item("IDTabList").InitializeValues(drvRow("IDTabList"))
                    pbReturn.Properties.Item("CreatedByUsersID").InitializeValues(drvRow("CreatedByUsersID"))
                    pbReturn.Properties.Item("CreatedDate").InitializeValues(drvRow("CreatedDate"))
                    pbReturn.Properties.Item("Title").InitializeValues(drvRow("Title"))
                    pbReturn.Properties.Item("PortalID").InitializeValues(drvRow("PortalID"))
                    pbReturn.Properties.Item("BackgroundColor").InitializeValues(drvRow("BackgroundColor"))
                    pbReturn.Properties.Item("BackgroundImage").InitializeValues(drvRow("BackgroundImage"))
                    pbReturn.Properties.Item("ButtonColor").InitializeValues(drvRow("ButtonColor"))
                    pbReturn.Properties.Item("ButtonInnerHighlightColor").InitializeValues(drvRow("ButtonInnerHighlightColor"))
                    pbReturn.Properties.Item("ButtonInnerShadowColor").InitializeValues(drvRow("ButtonInnerShadowColor"))
                    pbReturn.Properties.Item("ButtonOuterHighlightColor").InitializeValues(drvRow("ButtonOuterHighlightColor"))
                    pbReturn.Properties.Item("ButtonOuterShadowColor").InitializeValues(drvRow("ButtonOuterShadowColor"))
                    pbReturn.Properties.Item("ClearPixelImage").InitializeValues(drvRow("ClearPixelImage"))
                    pbReturn.Properties.Item("IconHeight").InitializeValues(drvRow("IconHeight"))
                    pbReturn.Properties.Item("IconWidth").InitializeValues(drvRow("IconWidth"))
                    pbReturn.Properties.Item("ItemSpacing").InitializeValues(drvRow("ItemSpacing"))
                    pbReturn.Properties.Item("LoadingText").InitializeValues(drvRow("LoadingText"))
                    pbReturn.Properties.Item("InnerHighlightColor").InitializeValues(drvRow("InnerHighlightColor"))
                    pbReturn.Properties.Item("InnerShadowColor").InitializeValues(drvRow("InnerShadowColor"))
                    pbReturn.Properties.Item("OuterHighlightColor").InitializeValues(drvRow("OuterHighlightColor"))
                    pbReturn.Properties.Item("OuterShadowColor").InitializeValues(drvRow("OuterShadowColor"))
                    pbReturn.Properties.Item("ScrollDownActiveImage").InitializeValues(drvRow("ScrollDownActiveImage"))
                    pbReturn.Properties.Item("ScrollDownDisabledImage").InitializeValues(drvRow("ScrollDownDisabledImage"))
                    pbReturn.Properties.Item("ScrollDownEnabledImage").InitializeValues(drvRow("ScrollDownEnabledImage"))
                    pbReturn.Properties.Item("ScrollUpActiveImage").InitializeValues(drvRow("ScrollUpActiveImage"))
                    pbReturn.Properties.Item("ScrollUpDisabledImage").InitializeValues(drvRow("ScrollUpDisabledImage"))
                    pbReturn.Properties.Item("ScrollUpEnabledImage").InitializeValues(drvRow("ScrollUpEnabledImage"))
                    ' The sizing and layout columns follow. They are copied the same way, with no
                    ' conversion or range checks done here.
                    pbReturn.Properties.Item("AutoSizeToFrame").InitializeValues(drvRow("AutoSizeToFrame"))
                    pbReturn.Properties.Item("BorderSize").InitializeValues(drvRow("BorderSize"))
                    pbReturn.Properties.Item("ButtonBorderSize").InitializeValues(drvRow("ButtonBorderSize"))
                    pbReturn.Properties.Item("ButtonHeight").InitializeValues(drvRow("ButtonHeight"))
                    pbReturn.Properties.Item("PanelHeight").InitializeValues(drvRow("PanelHeight"))
                    pbReturn.Properties.Item("PanelTop").InitializeValues(drvRow("PanelTop"))
                    pbReturn.Properties.Item("PanelWidth").InitializeValues(drvRow("PanelWidth"))
                    ' The font settings come in groups of eight: Button, Item, Hover and, further
                    ' down, BHover. Each group has Align, Color, Family, Size, Weight, PadLeft,
                    ' Style and PadRight, so adding a font attribute means adding one line to each
                    ' group.
                    pbReturn.Properties.Item("ButtonFontAlign").InitializeValues(drvRow("ButtonFontAlign"))
                    pbReturn.Properties.Item("ButtonFontColor").InitializeValues(drvRow("ButtonFontColor"))
                    pbReturn.Properties.Item("ButtonFontFamily").InitializeValues(drvRow("ButtonFontFamily"))
                    pbReturn.Properties.Item("ButtonFontSize").InitializeValues(drvRow("ButtonFontSize"))
                    pbReturn.Properties.Item("ButtonFontWeight").InitializeValues(drvRow("ButtonFontWeight"))
                    pbReturn.Properties.Item("ButtonFontPadLeft").InitializeValues(drvRow("ButtonFontPadLeft"))
                    pbReturn.Properties.Item("ButtonFontStyle").InitializeValues(drvRow("ButtonFontStyle"))
                    pbReturn.Properties.Item("ButtonFontPadRight").InitializeValues(drvRow("ButtonFontPadRight"))
                    pbReturn.Properties.Item("ItemFontAlign").InitializeValues(drvRow("ItemFontAlign"))
                    pbReturn.Properties.Item("ItemFontColor").InitializeValues(drvRow("ItemFontColor"))
                    pbReturn.Properties.Item("ItemFontFamily").InitializeValues(drvRow("ItemFontFamily"))
                    pbReturn.Properties.Item("ItemFontSize").InitializeValues(drvRow("ItemFontSize"))
                    pbReturn.Properties.Item("ItemFontWeight").InitializeValues(drvRow("ItemFontWeight"))
                    pbReturn.Properties.Item("ItemFontPadLeft").InitializeValues(drvRow("ItemFontPadLeft"))
                    pbReturn.Properties.Item("ItemFontStyle").InitializeValues(drvRow("ItemFontStyle"))
                    pbReturn.Properties.Item("ItemFontPadRight").InitializeValues(drvRow("ItemFontPadRight"))
                    pbReturn.Properties.Item("HoverFontAlign").InitializeValues(drvRow("HoverFontAlign"))
                    pbReturn.Properties.Item("HoverFontColor").InitializeValues(drvRow("HoverFontColor"))
                    pbReturn.Properties.Item("HoverFontFamily").InitializeValues(drvRow("HoverFontFamily"))
                    pbReturn.Properties.Item("HoverFontSize").InitializeValues(drvRow("HoverFontSize"))
                    pbReturn.Properties.Item("HoverFontWeight").InitializeValues(drvRow("HoverFontWeight"))
                    pbReturn.Properties.Item("HoverFontPadLeft").InitializeValues(drvRow("HoverFontPadLeft"))
                    pbReturn.Properties.Item("HoverFontStyle").InitializeValues(drvRow("HoverFontStyle"))
                    pbReturn.Properties.Item("HoverFontPadRight").InitializeValues(drvRow("HoverFontPadRight"))
                    pbReturn.Properties.Item("ZIndex").InitializeValues(drvRow("ZIndex"))
                    pbReturn.Properties.Item("DividerHeight").InitializeValues(drvRow("DividerHeight"))
                    pbReturn.Properties.Item("DividerColor").InitializeValues(drvRow("DividerColor"))
                    pbReturn.Properties.Item("Effect").InitializeValues(drvRow("Effect"))
                    pbReturn.Properties.Item("ExpandMode").InitializeValues(drvRow("ExpandMode"))
                    pbReturn.Properties.Item("ButtonBackgroundImage").InitializeValues(drvRow("ButtonBackgroundImage"))
                    pbReturn.Properties.Item("SelectButtonBackgroundImage").InitializeValues(drvRow("SelectButtonBackgroundImage"))
                    pbReturn.Properties.Item("FollowYScroll").InitializeValues(drvRow("FollowYScroll"))
                    pbReturn.Properties.Item("GenPrefix").InitializeValues(drvRow("GenPrefix"))
                    pbReturn.Properties.Item("SectionHeight").InitializeValues(drvRow("SectionHeight"))
                    ' The BHover group has the same eight suffixes as the other font groups. Keep
                    ' it aligned with them if the set of attributes changes.
                    pbReturn.Properties.Item("BHoverFontAlign").InitializeValues(drvRow("BHoverFontAlign"))
                    pbReturn.Properties.Item("BHoverFontColor").InitializeValues(drvRow("BHoverFontColor"))
                    pbReturn.Properties.Item("BHoverFontFamily").InitializeValues(drvRow("BHoverFontFamily"))
                    pbReturn.Properties.Item("BHoverFontSize").InitializeValues(drvRow("BHoverFontSize"))
                    pbReturn.Properties.Item("BHoverFontWeight").InitializeValues(drvRow("BHoverFontWeight"))
                    pbReturn.Properties.Item("BHoverFontPadLeft").InitializeValues(drvRow("BHoverFontPadLeft"))
                    pbReturn.Properties.Item("BHoverFontStyle").InitializeValues(drvRow("BHoverFontStyle"))
                    pbReturn.Properties.Item("BHoverFontPadRight").InitializeValues(drvRow("BHoverFontPadRight"))
                    ' The remaining CSS class, icon and scroll columns are copied the same way.
                    ' Their order in this list does not matter, because each property is looked up
                    ' by name.
                    pbReturn.Properties.Item("IsEdit").InitializeValues(drvRow("IsEdit"))
                    pbReturn.Properties.Item("BorderColor").InitializeValues(drvRow("BorderColor"))
                    pbReturn.Properties.Item("CssClass").InitializeValues(drvRow("CssClass"))
                    pbReturn.Properties.Item("DefaultTabCssOff").InitializeValues(drvRow("DefaultTabCssOff"))
                    pbReturn.Properties.Item("DefaultTabCssOn").InitializeValues(drvRow("DefaultTabCssOn"))
                    pbReturn.Properties.Item("DefaultItemCssOff").InitializeValues(drvRow("DefaultItemCssOff"))
                    pbReturn.Properties.Item("DefaultItemCssOn").InitializeValues(drvRow("DefaultItemCssOn"))
                    pbReturn.Properties.Item("IconPosition").InitializeValues(drvRow("IconPosition"))
                    pbReturn.Properties.Item("ScrollMode").InitializeValues(drvRow("ScrollMode"))


                End If
            Catch excInit As System.Exception

                ' ThrowErrors decides whether the exception goes back to the caller through
                ' RaiseError or is only published. In both cases the code below still runs if
                ' RaiseError returns.
                If ThrowErrors Then
                    RaiseError(Me, excInit)
                Else
                    ' Default Error Handling
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(excInit)
                End If

                ' The bag is cleared so that a partly filled bag, with the properties before the
                ' failing column set and the rest not, is never returned as if it were complete.
                pbReturn = Nothing

            End Try

            ' The return value is the bag itself, so caller changes to it are not copied back to
            ' the DataSet.
            Return pbReturn

        End Function

#End Region

#End Region

    End Class
End Namespace
