' Builds a preview PropertyBag for a menu item from one row of a DataSet. CreatePreviewBag first
' fills the bag with its property entries, honouring the optional default and display property
' names. A DataView over the chosen table then supplies the requested row, whose columns are
' copied one by one into bag properties of the same names through InitializeValues. A null DataSet
' takes a separate path through CreatePropertyBag. Any exception in the main path is published
' through the Exception Management block, and the caller receives Nothing.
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
    ''' RowIndex and TableIndex are zero-based and default to the first row of the first table.
    ''' DefaultProperty and DisplayProperty are passed through to CreatePreviewBag unchanged. The
    ''' result has three possible shapes: a bag filled from the row, a bag left as CreatePreviewBag
    ''' built it when the row does not exist, or Nothing when setup fails or any step throws.
    ''' </summary>
    Public Function ToPreviewBag(ByRef dsMenuItem As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
        Dim _row As DataRowView
        ' Starts as Nothing and is handed to CreatePropertyBag or CreatePreviewBag, which are
        ' expected to supply the bag; every later step works on whatever those calls leave in this
        ' variable.
        Dim objPropertyBag As PropertyBag = Nothing
        ' The null check sits outside the Try, so an exception raised by CreatePropertyBag on this
        ' path is not published here; it goes straight to the caller.
        If dsMenuItem Is Nothing Then
            Return Me.CreatePropertyBag(objPropertyBag, Nothing, Nothing)
        End If

        Dim partialUpdate As Boolean = True

        Try
            ' The bag must exist before any values are copied. If setup yields Nothing, the method
            ' stops here, and no DataView is ever opened over the DataSet.
            If Me.CreatePreviewBag(objPropertyBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                Return Nothing
            End If

            ' A new DataView with no sort or filter lists the table's current rows in table order,
            ' so deleted rows are skipped and RowIndex counts only the remaining ones. A
            ' TableIndex outside the DataSet's tables makes Tables(TableIndex) throw, which ends
            ' in the Catch and a Nothing result.
            Dim objview As DataView = New DataView(dsMenuItem.Tables(TableIndex))
            ' This guards only the upper bound. With three visible rows, RowIndex 2 reads the
            ' third row, while RowIndex 3 fails the test and the bag is returned with no row
            ' values set. A negative RowIndex passes the test, because 3 > -1, but the indexer
            ' then throws and the method returns Nothing.
            If objview.Count > RowIndex Then
                _row = objview(RowIndex)


                ' Each line reads a column by its exact name and seeds the matching bag property
                ' with that value. If the table lacks any one of these columns, _row.Item throws,
                ' the whole bag is discarded in the Catch, and assignments already made are lost.
                ' DBNull values are passed to InitializeValues as they are, with no conversion in
                ' this method.
                objPropertyBag.Properties.Item("IDMenuItem").InitializeValues(_row.Item("IDMenuItem"))
                objPropertyBag.Properties.Item("iName").InitializeValues(_row.Item("iName"))
                objPropertyBag.Properties.Item("Title").InitializeValues(_row.Item("Title"))
                objPropertyBag.Properties.Item("StartItemID").InitializeValues(_row.Item("StartItemID"))
                objPropertyBag.Properties.Item("ParentItemID").InitializeValues(_row.Item("ParentItemID"))
                objPropertyBag.Properties.Item("Sort").InitializeValues(_row.Item("Sort"))
                objPropertyBag.Properties.Item("AppendVars").InitializeValues(_row.Item("AppendVars"))
                objPropertyBag.Properties.Item("tabType").InitializeValues(_row.Item("tabType"))
                objPropertyBag.Properties.Item("tabItemID").InitializeValues(_row.Item("tabItemID"))
                objPropertyBag.Properties.Item("Selected").InitializeValues(_row.Item("Selected"))
                objPropertyBag.Properties.Item("Internal").InitializeValues(_row.Item("Internal"))
                objPropertyBag.Properties.Item("TabID").InitializeValues(_row.Item("TabID"))
                objPropertyBag.Properties.Item("ElementsID").InitializeValues(_row.Item("ElementsID"))
                objPropertyBag.Properties.Item("PortalID").InitializeValues(_row.Item("PortalID"))
                objPropertyBag.Properties.Item("EnableCounts").InitializeValues(_row.Item("EnableCounts"))
                objPropertyBag.Properties.Item("spCountType").InitializeValues(_row.Item("spCountType"))
                objPropertyBag.Properties.Item("AuthorizedRoles").InitializeValues(_row.Item("AuthorizedRoles"))
                objPropertyBag.Properties.Item("Release").InitializeValues(_row.Item("Release"))
                ' LastUpdated is copied like every other field, as whatever object the column
                ' holds; no date parsing or formatting happens here.
                objPropertyBag.Properties.Item("LastUpdated").InitializeValues(_row.Item("LastUpdated"))
                objPropertyBag.Properties.Item("RequireLogin").InitializeValues(_row.Item("RequireLogin"))
                objPropertyBag.Properties.Item("ShowTitle").InitializeValues(_row.Item("ShowTitle"))
                objPropertyBag.Properties.Item("ShowImage").InitializeValues(_row.Item("ShowImage"))
                objPropertyBag.Properties.Item("gChildSelectedCss").InitializeValues(_row.Item("gChildSelectedCss"))
                objPropertyBag.Properties.Item("gExpandDirection").InitializeValues(_row.Item("gExpandDirection"))
                objPropertyBag.Properties.Item("gExpandEffect").InitializeValues(_row.Item("gExpandEffect"))
                objPropertyBag.Properties.Item("gExpandOffsetX").InitializeValues(_row.Item("gExpandOffsetX"))
                objPropertyBag.Properties.Item("gExpandOffsetY").InitializeValues(_row.Item("gExpandOffsetY"))
                objPropertyBag.Properties.Item("gOrientation").InitializeValues(_row.Item("gOrientation"))
                objPropertyBag.Properties.Item("iChildExpandedCss").InitializeValues(_row.Item("iChildExpandedCss"))
                objPropertyBag.Properties.Item("iChildExpandedImage").InitializeValues(_row.Item("iChildExpandedImage"))
                objPropertyBag.Properties.Item("iChildExpandedLIcon").InitializeValues(_row.Item("iChildExpandedLIcon"))
                objPropertyBag.Properties.Item("iChildExpandedRIcon").InitializeValues(_row.Item("iChildExpandedRIcon"))
                objPropertyBag.Properties.Item("iChildSelectedCss").InitializeValues(_row.Item("iChildSelectedCss"))
                objPropertyBag.Properties.Item("iChildSelectedCssDown").InitializeValues(_row.Item("iChildSelectedCssDown"))
                objPropertyBag.Properties.Item("iChildSelectedCssOver").InitializeValues(_row.Item("iChildSelectedCssOver"))
                objPropertyBag.Properties.Item("iChildSelectedImage").InitializeValues(_row.Item("iChildSelectedImage"))
                objPropertyBag.Properties.Item("iChildSelectedImageDown").InitializeValues(_row.Item("iChildSelectedImageDown"))
                objPropertyBag.Properties.Item("iChildSelectedImageOver").InitializeValues(_row.Item("iChildSelectedImageOver"))
                objPropertyBag.Properties.Item("iChildRSelectedIcon").InitializeValues(_row.Item("iChildRSelectedIcon"))
                objPropertyBag.Properties.Item("iChildRSelectedIconDown").InitializeValues(_row.Item("iChildRSelectedIconDown"))
                objPropertyBag.Properties.Item("iChildRSelectedIconOver").InitializeValues(_row.Item("iChildRSelectedIconOver"))
                objPropertyBag.Properties.Item("iChildLSelectedIcon").InitializeValues(_row.Item("iChildLSelectedIcon"))
                objPropertyBag.Properties.Item("iChildLSelectedIconDown").InitializeValues(_row.Item("iChildLSelectedIconDown"))
                objPropertyBag.Properties.Item("iChildLSelectedIconOver").InitializeValues(_row.Item("iChildLSelectedIconOver"))
                objPropertyBag.Properties.Item("gCss").InitializeValues(_row.Item("gCss"))
                objPropertyBag.Properties.Item("gHeight").InitializeValues(_row.Item("gHeight"))
                objPropertyBag.Properties.Item("GroupID").InitializeValues(_row.Item("GroupID"))
                objPropertyBag.Properties.Item("gItemSpacing").InitializeValues(_row.Item("gItemSpacing"))
                objPropertyBag.Properties.Item("gSelectedCss").InitializeValues(_row.Item("gSelectedCss"))
                objPropertyBag.Properties.Item("gWidth").InitializeValues(_row.Item("gWidth"))
                objPropertyBag.Properties.Item("iAlt").InitializeValues(_row.Item("iAlt"))
                ' Flags such as iCausesValidation and iIsDisabled, and sizes such as iHeight,
                ' arrive as raw column objects; any typing is left to the bag properties
                ' themselves.
                objPropertyBag.Properties.Item("iCausesValidation").InitializeValues(_row.Item("iCausesValidation"))
                objPropertyBag.Properties.Item("iClientSideOnClick").InitializeValues(_row.Item("iClientSideOnClick"))
                objPropertyBag.Properties.Item("iCss").InitializeValues(_row.Item("iCss"))
                objPropertyBag.Properties.Item("iCssDown").InitializeValues(_row.Item("iCssDown"))
                objPropertyBag.Properties.Item("iCssOver").InitializeValues(_row.Item("iCssOver"))
                objPropertyBag.Properties.Item("iHeight").InitializeValues(_row.Item("iHeight"))
                objPropertyBag.Properties.Item("iID").InitializeValues(_row.Item("iID"))
                objPropertyBag.Properties.Item("iImage").InitializeValues(_row.Item("iImage"))
                objPropertyBag.Properties.Item("iImageDown").InitializeValues(_row.Item("iImageDown"))
                objPropertyBag.Properties.Item("iImageOver").InitializeValues(_row.Item("iImageOver"))
                objPropertyBag.Properties.Item("iIsDisabled").InitializeValues(_row.Item("iIsDisabled"))
                objPropertyBag.Properties.Item("iItemType").InitializeValues(_row.Item("iItemType"))
                objPropertyBag.Properties.Item("iShortCut").InitializeValues(_row.Item("iShortCut"))
                objPropertyBag.Properties.Item("iLIcon").InitializeValues(_row.Item("iLIcon"))
                objPropertyBag.Properties.Item("iLIconDown").InitializeValues(_row.Item("iLIconDown"))
                objPropertyBag.Properties.Item("iLIconOver").InitializeValues(_row.Item("iLIconOver"))
                objPropertyBag.Properties.Item("iLIconWidth").InitializeValues(_row.Item("iLIconWidth"))
                objPropertyBag.Properties.Item("iLIconHeight").InitializeValues(_row.Item("iLIconHeight"))
                objPropertyBag.Properties.Item("iRIcon").InitializeValues(_row.Item("iRIcon"))
                objPropertyBag.Properties.Item("iRIconDown").InitializeValues(_row.Item("iRIconDown"))
                objPropertyBag.Properties.Item("iRIconOver").InitializeValues(_row.Item("iRIconOver"))
                objPropertyBag.Properties.Item("iRIconWidth").InitializeValues(_row.Item("iRIconWidth"))
                objPropertyBag.Properties.Item("iRIconHeight").InitializeValues(_row.Item("iRIconHeight"))
                objPropertyBag.Properties.Item("NoWrap").InitializeValues(_row.Item("NoWrap"))
                objPropertyBag.Properties.Item("iSearchText").InitializeValues(_row.Item("iSearchText"))
                objPropertyBag.Properties.Item("iSCss").InitializeValues(_row.Item("iSCss"))
                objPropertyBag.Properties.Item("iSCssDown").InitializeValues(_row.Item("iSCssDown"))
                objPropertyBag.Properties.Item("iSCssOver").InitializeValues(_row.Item("iSCssOver"))
                objPropertyBag.Properties.Item("iSImage").InitializeValues(_row.Item("iSImage"))
                objPropertyBag.Properties.Item("iSImageDown").InitializeValues(_row.Item("iSImageDown"))
                objPropertyBag.Properties.Item("iSImageOver").InitializeValues(_row.Item("iSImageOver"))
                objPropertyBag.Properties.Item("iSLIcon").InitializeValues(_row.Item("iSLIcon"))
                objPropertyBag.Properties.Item("iSLIconDown").InitializeValues(_row.Item("iSLIconDown"))
                objPropertyBag.Properties.Item("iSLIconOver").InitializeValues(_row.Item("iSLIconOver"))
                objPropertyBag.Properties.Item("iSRIcon").InitializeValues(_row.Item("iSRIcon"))
                objPropertyBag.Properties.Item("iSRIconDown").InitializeValues(_row.Item("iSRIconDown"))
                objPropertyBag.Properties.Item("iSRIconOver").InitializeValues(_row.Item("iSRIconOver"))
                objPropertyBag.Properties.Item("iTextAlign").InitializeValues(_row.Item("iTextAlign"))
                objPropertyBag.Properties.Item("iURL").InitializeValues(_row.Item("iURL"))
                objPropertyBag.Properties.Item("iURLTarget").InitializeValues(_row.Item("iURLTarget"))
                ' This is the last column copied. A column added to the menu item must be listed
                ' here as well as in the table, or it will not appear in the preview bag.
                objPropertyBag.Properties.Item("iWidth").InitializeValues(_row.Item("iWidth"))
            End If

        Catch ex As Exception
            ' Publishing records the failure without rethrowing, so callers see errors only as a
            ' Nothing return and must test for it.
            ExceptionManager.Publish(ex)
            ' The reference is cleared so that a half-initialized bag, with some properties set
            ' before the failure, is never handed back.
            objPropertyBag = Nothing
        End Try
        ' At this point the variable holds the filled bag, the untouched bag when the row index
        ' was past the end, or Nothing after an exception.
        Return objPropertyBag
    End Function

End Class

End Namespace
