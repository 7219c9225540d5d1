Imports System.Xml.Serialization
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Core.BusinessLayer.Extensions
Imports beldaVan.Transport.Extensions

Imports beldaVan.Core.Support
Imports beldaVan.Core


Namespace Transport

Partial Public Class MenuItem
	Inherits beldaVan.Transport.Base
	Implements IConvertible
    ''' <summary>
    ''' Builds a preview property bag from one row of the menu item table. It returns Nothing when
    ''' the preview bag cannot be created or when any step throws. If the row index is past the end,
    ''' the bag comes back with none of the row values loaded.
    ''' </summary>
    Public Function ToPreviewBag(ByRef dsMenuItem As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Dim _row As DataRowView
        Dim objPropertyBag As PropertyBag = Nothing
        ' A missing data set returns before the Try block, so nothing is published for it. Its
        ' result comes from CreatePropertyBag, not from the preview path below.
        If dsMenuItem Is Nothing Then
            Return Me.CreatePropertyBag(objPropertyBag, Nothing, Nothing)
        End If

        Dim partialUpdate As Boolean = True

        Try
            ' Every line below reads objPropertyBag, so it depends on this call filling it. If the
            ' bag were still Nothing, the first property access would throw and the Catch would
            ' return Nothing.
            If Me.CreatePreviewBag(objPropertyBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                Return Nothing
            End If

            ' A TableIndex outside the data set's tables throws here. The Catch turns that into a
            ' published error and a Nothing result. The view has no sort or filter, and its
            ' default row state filter shows current rows only. So RowIndex counts rows in table
            ' order and skips deleted ones.
            Dim objview As DataView = New DataView(dsMenuItem.Tables(TableIndex))
            ' An empty table, or a RowIndex at or past Count, skips loading and returns the bag
            ' unfilled, with no error. A negative RowIndex passes this test, throws on the indexer
            ' and ends in the Catch.
            If objview.Count > RowIndex Then
                _row = objview(RowIndex)


                ' Each property key matches its column name exactly, and every column must exist
                ' in the table. A missing column throws, and the whole bag is then discarded, so a
                ' caller never sees a partly filled bag. Column values, including DBNull, go to
                ' InitializeValues unconverted. When adding a field, add both the bag property and
                ' the column, or every call fails.
                objPropertyBag.Properties.Blubber("IDMenuItem").InitializeValues(_row.Item("IDMenuItem"))
                objPropertyBag.Properties.Blubber("iName").InitializeValues(_row.Item("iName"))
                objPropertyBag.Properties.Blubber("Title").InitializeValues(_row.Item("Title"))
                objPropertyBag.Properties.Blubber("StartItemID").InitializeValues(_row.Item("StartItemID"))
                objPropertyBag.Properties.Blubber("ParentItemID").InitializeValues(_row.Item("ParentItemID"))
                objPropertyBag.Properties.Blubber("Sort").InitializeValues(_row.Item("Sort"))
                objPropertyBag.Properties.Blubber("AppendVars").InitializeValues(_row.Item("AppendVars"))
                objPropertyBag.Properties.Blubber("tabType").InitializeValues(_row.Item("tabType"))
                objPropertyBag.Properties.Blubber("tabItemID").InitializeValues(_row.Item("tabItemID"))
                objPropertyBag.Properties.Blubber("Selected").InitializeValues(_row.Item("Selected"))
                objPropertyBag.Properties.Blubber("Internal").InitializeValues(_row.Item("Internal"))
                objPropertyBag.Properties.Blubber("TabID").InitializeValues(_row.Item("TabID"))
                objPropertyBag.Properties.Blubber("ElementsID").InitializeValues(_row.Item("ElementsID"))
                objPropertyBag.Properties.Blubber("PortalID").InitializeValues(_row.Item("PortalID"))
                objPropertyBag.Properties.Blubber("EnableCounts").InitializeValues(_row.Item("EnableCounts"))
                objPropertyBag.Properties.Blubber("spCountType").InitializeValues(_row.Item("spCountType"))
                objPropertyBag.Properties.Blubber("AuthorizedRoles").InitializeValues(_row.Item("AuthorizedRoles"))
                objPropertyBag.Properties.Blubber("Release").InitializeValues(_row.Item("Release"))
                objPropertyBag.Properties.Blubber("LastUpdated").InitializeValues(_row.Item("LastUpdated"))
                objPropertyBag.Properties.Blubber("RequireLogin").InitializeValues(_row.Item("RequireLogin"))
                objPropertyBag.Properties.Blubber("ShowTitle").InitializeValues(_row.Item("ShowTitle"))
                objPropertyBag.Properties.Blubber("ShowImage").InitializeValues(_row.Item("ShowImage"))
                objPropertyBag.Properties.Blubber("gChildSelectedCss").InitializeValues(_row.Item("gChildSelectedCss"))
                objPropertyBag.Properties.Blubber("gExpandDirection").InitializeValues(_row.Item("gExpandDirection"))
                objPropertyBag.Properties.Blubber("gExpandEffect").InitializeValues(_row.Item("gExpandEffect"))
                objPropertyBag.Properties.Blubber("gExpandOffsetX").InitializeValues(_row.Item("gExpandOffsetX"))
                objPropertyBag.Properties.Blubber("gExpandOffsetY").InitializeValues(_row.Item("gExpandOffsetY"))
                objPropertyBag.Properties.Blubber("gOrientation").InitializeValues(_row.Item("gOrientation"))
                objPropertyBag.Properties.Blubber("iChildExpandedCss").InitializeValues(_row.Item("iChildExpandedCss"))
                objPropertyBag.Properties.Blubber("iChildExpandedImage").InitializeValues(_row.Item("iChildExpandedImage"))
                objPropertyBag.Properties.Blubber("iChildExpandedLIcon").InitializeValues(_row.Item("iChildExpandedLIcon"))
                objPropertyBag.Properties.Blubber("iChildExpandedRIcon").InitializeValues(_row.Item("iChildExpandedRIcon"))
                objPropertyBag.Properties.Blubber("iChildSelectedCss").InitializeValues(_row.Item("iChildSelectedCss"))
                objPropertyBag.Properties.Blubber("iChildSelectedCssDown").InitializeValues(_row.Item("iChildSelectedCssDown"))
                objPropertyBag.Properties.Blubber("iChildSelectedCssOver").InitializeValues(_row.Item("iChildSelectedCssOver"))
                objPropertyBag.Properties.Blubber("iChildSelectedImage").InitializeValues(_row.Item("iChildSelectedImage"))
                objPropertyBag.Properties.Blubber("iChildSelectedImageDown").InitializeValues(_row.Item("iChildSelectedImageDown"))
                objPropertyBag.Properties.Blubber("iChildSelectedImageOver").InitializeValues(_row.Item("iChildSelectedImageOver"))
                objPropertyBag.Properties.Blubber("iChildRSelectedIcon").InitializeValues(_row.Item("iChildRSelectedIcon"))
                objPropertyBag.Properties.Blubber("iChildRSelectedIconDown").InitializeValues(_row.Item("iChildRSelectedIconDown"))
                objPropertyBag.Properties.Blubber("iChildRSelectedIconOver").InitializeValues(_row.Item("iChildRSelectedIconOver"))
                objPropertyBag.Properties.Blubber("iChildLSelectedIcon").InitializeValues(_row.Item("iChildLSelectedIcon"))
                objPropertyBag.Properties.Blubber("iChildLSelectedIconDown").InitializeValues(_row.Item("iChildLSelectedIconDown"))
                objPropertyBag.Properties.Blubber("iChildLSelectedIconOver").InitializeValues(_row.Item("iChildLSelectedIconOver"))
                objPropertyBag.Properties.Blubber("gCss").InitializeValues(_row.Item("gCss"))
                objPropertyBag.Properties.Blubber("gHeight").InitializeValues(_row.Item("gHeight"))
                objPropertyBag.Properties.Blubber("GroupID").InitializeValues(_row.Item("GroupID"))
                objPropertyBag.Properties.Blubber("gItemSpacing").InitializeValues(_row.Item("gItemSpacing"))
                objPropertyBag.Properties.Blubber("gSelectedCss").InitializeValues(_row.Item("gSelectedCss"))
                objPropertyBag.Properties.Blubber("gWidth").InitializeValues(_row.Item("gWidth"))
                objPropertyBag.Properties.Blubber("iAlt").InitializeValues(_row.Item("iAlt"))
                objPropertyBag.Properties.Blubber("iCausesValidation").InitializeValues(_row.Item("iCausesValidation"))
                objPropertyBag.Properties.Blubber("iClientSideOnClick").InitializeValues(_row.Item("iClientSideOnClick"))
                objPropertyBag.Properties.Blubber("iCss").InitializeValues(_row.Item("iCss"))
                objPropertyBag.Properties.Blubber("iCssDown").InitializeValues(_row.Item("iCssDown"))
                objPropertyBag.Properties.Blubber("iCssOver").InitializeValues(_row.Item("iCssOver"))
                objPropertyBag.Properties.Blubber("iHeight").InitializeValues(_row.Item("iHeight"))
                objPropertyBag.Properties.Blubber("iID").InitializeValues(_row.Item("iID"))
                objPropertyBag.Properties.Blubber("iImage").InitializeValues(_row.Item("iImage"))
                objPropertyBag.Properties.Blubber("iImageDown").InitializeValues(_row.Item("iImageDown"))
                objPropertyBag.Properties.Blubber("iImageOver").InitializeValues(_row.Item("iImageOver"))
                objPropertyBag.Properties.Blubber("iIsDisabled").InitializeValues(_row.Item("iIsDisabled"))
                objPropertyBag.Properties.Blubber("iItemType").InitializeValues(_row.Item("iItemType"))
                objPropertyBag.Properties.Blubber("iShortCut").InitializeValues(_row.Item("iShortCut"))
                objPropertyBag.Properties.Blubber("iLIcon").InitializeValues(_row.Item("iLIcon"))
                objPropertyBag.Properties.Blubber("iLIconDown").InitializeValues(_row.Item("iLIconDown"))
                objPropertyBag.Properties.Blubber("iLIconOver").InitializeValues(_row.Item("iLIconOver"))
                objPropertyBag.Properties.Blubber("iLIconWidth").InitializeValues(_row.Item("iLIconWidth"))
                objPropertyBag.Properties.Blubber("iLIconHeight").InitializeValues(_row.Item("iLIconHeight"))
                objPropertyBag.Properties.Blubber("iRIcon").InitializeValues(_row.Item("iRIcon"))
                objPropertyBag.Properties.Blubber("iRIconDown").InitializeValues(_row.Item("iRIconDown"))
                objPropertyBag.Properties.Blubber("iRIconOver").InitializeValues(_row.Item("iRIconOver"))
                objPropertyBag.Properties.Blubber("iRIconWidth").InitializeValues(_row.Item("iRIconWidth"))
                objPropertyBag.Properties.Blubber("iRIconHeight").InitializeValues(_row.Item("iRIconHeight"))
                objPropertyBag.Properties.Blubber("NoWrap").InitializeValues(_row.Item("NoWrap"))
                objPropertyBag.Properties.Blubber("iSearchText").InitializeValues(_row.Item("iSearchText"))
                objPropertyBag.Properties.Blubber("iSCss").InitializeValues(_row.Item("iSCss"))
                objPropertyBag.Properties.Blubber("iSCssDown").InitializeValues(_row.Item("iSCssDown"))
                objPropertyBag.Properties.Blubber("iSCssOver").InitializeValues(_row.Item("iSCssOver"))
                objPropertyBag.Properties.Blubber("iSImage").InitializeValues(_row.Item("iSImage"))
                objPropertyBag.Properties.Blubber("iSImageDown").InitializeValues(_row.Item("iSImageDown"))
                objPropertyBag.Properties.Blubber("iSImageOver").InitializeValues(_row.Item("iSImageOver"))
                objPropertyBag.Properties.Blubber("iSLIcon").InitializeValues(_row.Item("iSLIcon"))
                objPropertyBag.Properties.Blubber("iSLIconDown").InitializeValues(_row.Item("iSLIconDown"))
                objPropertyBag.Properties.Blubber("iSLIconOver").InitializeValues(_row.Item("iSLIconOver"))
                objPropertyBag.Properties.Blubber("iSRIcon").InitializeValues(_row.Item("iSRIcon"))
                objPropertyBag.Properties.Blubber("iSRIconDown").InitializeValues(_row.Item("iSRIconDown"))
                objPropertyBag.Properties.Blubber("iSRIconOver").InitializeValues(_row.Item("iSRIconOver"))
                objPropertyBag.Properties.Blubber("iTextAlign").InitializeValues(_row.Item("iTextAlign"))
                objPropertyBag.Properties.Blubber("iURL").InitializeValues(_row.Item("iURL"))
                objPropertyBag.Properties.Blubber("iURLTarget").InitializeValues(_row.Item("iURLTarget"))
                objPropertyBag.Properties.Blubber("iWidth").InitializeValues(_row.Item("iWidth"))
            End If

        Catch ex As Exception
            ' Any failure is published through the Exception Management block before the result is
            ' cleared. Callers cannot tell a thrown error from a failed CreatePreviewBag, because
            ' both give Nothing.
            ExceptionManager.Publish(ex)
            objPropertyBag = Nothing
        End Try
        ' A bag comes back only from a successful path: either filled from the row, or unfilled
        ' when the row index is out of range.
        Return objPropertyBag
    End Function

End Class

End Namespace
